/*
 * Checks online score submission against a local ScoreServer, which every web request reaches as a
 * proxy. After a round and a name, the Submit panel asks for a user name and password. A success
 * stores one line on the server and shows its reply. A failed connection shows an error and lets
 * the player retry. Empty credentials are refused, and nothing reaches the server. Dispose stops
 * the server and closes every form.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

namespace Caver.Tests
{
    /// <summary>The Submit panel, with the stand-in score server reached through the proxy setting, as the README starts it.</summary>
    public class SubmitTests : IDisposable
    {
        /// <summary>
        /// Port 0 asks for any free port, which is read back through server.Port. Each test gets a
        /// new temporary score file.
        /// </summary>
        readonly ScoreServer.Server server = new ScoreServer.Server(0, ScoreServer.Server.GameSeed, System.IO.Path.GetTempFileName());

        public SubmitTests()
        {
            server.Start();
            // Making this the default proxy sends the game's requests to the local server,
            // whatever host they name.
            WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + server.Port);
        }

        public void Dispose()
        {
            server.Stop();
            Forms.CloseAll();
        }

        /// <summary>Plays a round, enters a name and opens the credentials panel.</summary>
        private static frmHighscore ToCredentials()
        {
            frmHighscore high = Play.CrashIntoTheWall(Play.StartLevel(Game.Start()));
            Forms.Get<TextBox>(high, "txtName").Text = "Ann";
            Forms.Click(Forms.Get<PictureBox>(high, "pictSubmit"));
            Assert.True(Forms.Get<Panel>(high, "pnlSubmit").Visible);
            return high;
        }

        private static void Send(frmHighscore high, string user, string pass)
        {
            Forms.Get<TextBox>(high, "txtUsername").Text = user;
            Forms.Get<TextBox>(high, "txtPassword").Text = pass;
            Forms.Click(Forms.Get<PictureBox>(high, "pictSubmit2"));
            // The status label stops starting with "Status:" once the request has finished,
            // whether it succeeded or failed.
            Assert.True(Forms.WaitFor(() => !Forms.Get<Label>(high, "lblStatus").Text.StartsWith("Status:")));
        }

        [Fact]
        public void ASubmittedScoreIsRecordedAndProceedSavesItLocally()
        {
            frmHighscore high = ToCredentials();
            Send(high, "bob", "secret");
            Assert.Equal("Data submitted", Forms.Get<Label>(high, "lblStatus").Text);
            // One line per submission: user, level, difficulty and score, separated by tabs.
            Assert.Equal(new[] { "bob\tTunnel\tMedium\t" + high.iHighscore }, server.Scores.ToArray());
            Assert.Contains("recorded " + high.iHighscore + " points for bob", Forms.Get<TextBox>(high, "txtResponse").Text);
            // Proceeding after a submit still saves the score locally, so Ann heads the list.
            Forms.Click(Forms.Get<PictureBox>(high, "pictProceed2"));
            Assert.True(Forms.Get<Panel>(high, "pnlList").Visible);
            Assert.Equal("Ann", Forms.Get<Label>(high, "lbl1").Text);
        }

        [Fact]
        public void WithTheServerDownTheErrorIsShownAndRetryGoesBackToTheCredentials()
        {
            frmHighscore high = ToCredentials();
            // Stopping the server before the send makes the connection fail.
            server.Stop();
            string box = Forms.MessageOf(() => Send(high, "bob", "secret"));
            Assert.Contains("Couldn't connect to server! Are you online?", box);
            Assert.Equal("An error occured! Try again?", Forms.Get<Label>(high, "lblStatus").Text);
            // After an error, the same proceed button returns to the credentials panel.
            Forms.Click(Forms.Get<PictureBox>(high, "pictProceed2"));
            Assert.True(Forms.Get<Panel>(high, "pnlSubmit").Visible);
        }

        [Fact]
        public void AnEmptyUserNameOrPasswordIsRefused()
        {
            frmHighscore high = ToCredentials();
            Forms.Get<TextBox>(high, "txtUsername").Text = "bob";
            Forms.Get<TextBox>(high, "txtPassword").Text = "";
            // An empty password alone is enough for the submit to be refused.
            Assert.Contains("Please enter your registration data!", Forms.MessageOf(() => Forms.Click(Forms.Get<PictureBox>(high, "pictSubmit2"))));
            Assert.True(Forms.Get<Panel>(high, "pnlSubmit").Visible);
            Assert.Empty(server.Scores);
        }
    }
}
