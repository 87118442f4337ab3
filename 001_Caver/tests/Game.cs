using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Caver.Tests
{
    /// <summary>Drives Caver's forms as a player does, in the program's folder.</summary>
    public static class Game
    {
        public static readonly string Folder = Path.GetDirectoryName(typeof(frmStart).Assembly.Location);
        const BindingFlags Flags = BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public;

        /// <summary>Starts the program as Program.Main does, on a program folder with no saved files.</summary>
        public static frmStart Start(bool keepFiles = false)
        {
            if (!keepFiles)
                foreach (string name in new[] { "settings.xml", "highscore.xml" })
                    File.Delete(Path.Combine(Folder, name));
            frmStart start = new frmStart();
            start.Show();
            Application.DoEvents();
            return start;
        }

        public static T Get<T>(object obj, string name)
        {
            return (T)obj.GetType().GetField(name, Flags).GetValue(obj);
        }

        public static void Set(object obj, string name, object value)
        {
            obj.GetType().GetField(name, Flags).SetValue(obj, value);
        }

        public static void Call(object obj, string name, params object[] args)
        {
            obj.GetType().GetMethod(name, Flags).Invoke(obj, args);
            Application.DoEvents();
        }

        public static void Click(Control ctrl)
        {
            typeof(Control).GetMethod("OnClick", Flags).Invoke(ctrl, new object[] { EventArgs.Empty });
            Application.DoEvents();
        }

        public static void MouseDown(Control ctrl)
        {
            typeof(Control).GetMethod("OnMouseDown", Flags).Invoke(ctrl, new object[] { new MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0) });
            Application.DoEvents();
        }

        public static T Open<T>() where T : Form
        {
            return Application.OpenForms.OfType<T>().LastOrDefault();
        }

        /// <summary>
        /// Runs act, which opens a modal dialog or message box, and returns its texts after closing it.
        /// </summary>
        public static string MessageOf(Action act)
        {
            string text = null;
            Form[] before = Application.OpenForms.Cast<Form>().ToArray();
            Timer timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                Form box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => !before.Contains(f) && f.Modal && f.Visible);
                if (box == null) return;
                timer.Stop();
                // Mono's message box paints its text itself and keeps it in a field.
                text = string.Join("|", box.GetType().GetFields(Flags).Where(f => f.FieldType == typeof(string)).Select(f => (string)f.GetValue(box))
                    .Concat(box.Controls.Cast<Control>().Select(c => c.Text)));
                box.Close();
            };
            timer.Start();
            act();
            timer.Dispose();
            return text;
        }

        /// <summary>Pumps messages until the condition holds or the time runs out.</summary>
        public static bool WaitFor(Func<bool> condition, int milliseconds = 10000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
            while (!condition())
            {
                if (DateTime.Now > end) return false;
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
            return true;
        }
    }
}

namespace Caver.Tests
{
    using System.Drawing;

    public static class Play
    {
        /// <summary>Holds the tilt stand-in level: the pointer at the centre of the screen.</summary>
        public static void Level()
        {
            Rectangle s = Screen.PrimaryScreen.Bounds;
            Cursor.Position = new Point(s.Width / 2, s.Height / 2);
        }

        /// <summary>Taps Start and waits until the level has loaded and scrolls.</summary>
        public static frmMain StartLevel(frmStart start)
        {
            Level();
            Game.MouseDown(Game.Get<PictureBox>(start, "pictStart"));
            frmMain main = Game.Open<frmMain>();
            Assert.True(Game.WaitFor(() => Game.Get<Timer>(main, "tmrMove").Enabled));
            return main;
        }

        /// <summary>Scrolls the level to the ball, tilts the phone forward and waits for the crash and the high-score form.</summary>
        public static frmHighscore CrashIntoTheWall(frmMain main)
        {
            Game.Set(main, "cx", 0);
            Rectangle s = Screen.PrimaryScreen.Bounds;
            Cursor.Position = new Point(s.Width / 2, 0);
            Assert.True(Game.WaitFor(() => Game.Open<frmHighscore>() != null, 20000));
            Level();
            return Game.Open<frmHighscore>();
        }

        public static void CloseAll()
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) f.Dispose();
        }
    }
}
