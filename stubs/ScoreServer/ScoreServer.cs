// Stand-in for Caver's online score server (POST /submit.php), which can't be had here.
// It listens on 127.0.0.1 and takes requests for any host, so the game reaches it through
// http_proxy=http://127.0.0.1:PORT with its own URL unchanged. The form field "s" is the game's
// 3DES payload: it is decrypted with the project's Crypto and the game's seed, its level, user,
// pass, diff and score lines are read, and each accepted score is kept in memory and appended to
// scores.txt beside this program.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Web;

namespace ScoreServer
{
    public class Server
    {
        /// <summary>The seed Caver's frmHighscore encrypts with.</summary>
        public const string GameSeed = "KEY_SEED_PLACEHOLDER";
        static readonly string[] Required = { "level", "user", "pass", "diff", "score" };

        readonly TcpListener listener;
        readonly string seed;
        readonly string scoreFile;
        public readonly List<string> Scores = new List<string>();

        public Server(int port, string seed, string scoreFile)
        {
            listener = new TcpListener(IPAddress.Loopback, port);
            this.seed = seed;
            this.scoreFile = scoreFile;
        }

        public int Port { get { return ((IPEndPoint)listener.LocalEndpoint).Port; } }

        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8080;
            string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "scores.txt");
            Server server = new Server(port, args.Length > 1 ? args[1] : GameSeed, file);
            server.Start();
            Console.WriteLine("Score server on 127.0.0.1:" + server.Port + ", scores in " + file);
            Thread.Sleep(Timeout.Infinite);
        }

        /// <summary>Starts listening and serves each connection on the thread pool.</summary>
        public void Start()
        {
            listener.Start();
            new Thread(() =>
            {
                while (true)
                {
                    TcpClient client;
                    try { client = listener.AcceptTcpClient(); }
                    catch (SocketException) { return; }
                    catch (ObjectDisposedException) { return; }
                    ThreadPool.QueueUserWorkItem(_ => Serve(client));
                }
            }) { IsBackground = true }.Start();
        }

        public void Stop()
        {
            listener.Stop();
        }

        void Serve(TcpClient client)
        {
            using (client)
            using (NetworkStream stream = client.GetStream())
            {
                string status = "200 OK", answer;
                try
                {
                    string[] request = ReadLine(stream).Split(' ');
                    Dictionary<string, string> headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                    for (string line = ReadLine(stream); line != ""; line = ReadLine(stream))
                    {
                        int colon = line.IndexOf(':');
                        if (colon > 0) headers[line.Substring(0, colon).Trim()] = line.Substring(colon + 1).Trim();
                    }
                    if (request.Length < 2 || request[0] != "POST" || !request[1].EndsWith("/submit.php"))
                    {
                        status = "404 Not Found";
                        answer = "ERROR: only POST /submit.php is served";
                    }
                    else
                    {
                        answer = Submit(Encoding.UTF8.GetString(ReadBody(stream, headers)));
                    }
                }
                catch (IOException e)
                {
                    status = "400 Bad Request";
                    answer = "ERROR: " + e.Message;
                }
                byte[] body = Encoding.UTF8.GetBytes(answer);
                byte[] head = Encoding.ASCII.GetBytes("HTTP/1.0 " + status + "\r\nContent-Type: text/plain; charset=utf-8\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n");
                stream.Write(head, 0, head.Length);
                stream.Write(body, 0, body.Length);
            }
        }

        /// <summary>Handles the form body: decodes s, checks the fields and keeps the score.</summary>
        public string Submit(string form)
        {
            string payload = HttpUtility.ParseQueryString(form)["s"];
            if (string.IsNullOrEmpty(payload)) return "ERROR: no data (field s) sent";

            string text;
            try { text = GInvaders.Crypto.decrypt3des(payload, seed); }
            catch (FormatException) { return "ERROR: the data could not be decoded"; }
            catch (System.Security.Cryptography.CryptographicException) { return "ERROR: the data could not be decoded"; }

            Dictionary<string, string> fields = new Dictionary<string, string>();
            foreach (string line in text.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries))
            {
                int colon = line.IndexOf(':');
                if (colon > 0) fields[line.Substring(0, colon)] = line.Substring(colon + 1);
            }
            foreach (string name in Required)
                if (!fields.ContainsKey(name) || fields[name] == "")
                    return "ERROR: field " + name + " is missing (or the data could not be decoded)";
            long score;
            if (!long.TryParse(fields["score"], out score)) return "ERROR: score is not a number";

            string record = string.Format("{0}\t{1}\t{2}\t{3}", fields["user"], fields["level"], fields["diff"], score);
            lock (Scores)
            {
                Scores.Add(record);
                File.AppendAllText(scoreFile, record + Environment.NewLine);
            }
            return string.Format("SUCCESS: recorded {0} points for {1} on {2} ({3})", score, fields["user"], fields["level"], fields["diff"]);
        }

        static string ReadLine(Stream s)
        {
            StringBuilder sb = new StringBuilder();
            int b;
            while ((b = s.ReadByte()) != -1 && b != '\n')
                if (b != '\r') sb.Append((char)b);
            if (b == -1 && sb.Length == 0) throw new IOException("connection closed");
            return sb.ToString();
        }

        static byte[] ReadBody(Stream s, Dictionary<string, string> headers)
        {
            MemoryStream body = new MemoryStream();
            string value;
            if (headers.TryGetValue("Transfer-Encoding", out value) && value.ToLowerInvariant().Contains("chunked"))
            {
                int size;
                while ((size = Convert.ToInt32(ReadLine(s).Split(';')[0].Trim(), 16)) > 0)
                {
                    Copy(s, body, size);
                    ReadLine(s);
                }
                while (ReadLine(s) != "") { }
            }
            else if (headers.TryGetValue("Content-Length", out value))
            {
                Copy(s, body, int.Parse(value));
            }
            return body.ToArray();
        }

        static void Copy(Stream from, Stream to, int count)
        {
            byte[] buffer = new byte[4096];
            while (count > 0)
            {
                int n = from.Read(buffer, 0, Math.Min(buffer.Length, count));
                if (n <= 0) throw new IOException("body cut short");
                to.Write(buffer, 0, n);
                count -= n;
            }
        }
    }
}
