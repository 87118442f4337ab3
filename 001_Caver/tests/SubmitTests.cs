using System;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;
using Xunit;

namespace Caver.Tests
{
    /// <summary>The Submit panel, with the stand-in score server reached through the proxy setting, as the README starts it.</summary>
    public class SubmitTests : IDisposable
    {
        readonly ScoreServer.Server server = new ScoreServer.Server(0, ScoreServer.Server.GameSeed, System.IO.Path.GetTempFileName());

        public SubmitTests()
        {
            server.Start();
            WebRequest.DefaultWebProxy = new WebProxy("http://127.0.0.1:" + server.Port);
        }

        public void Dispose()
        {
            server.Stop();
            Play.CloseAll();
        }

        /// <summary>Plays a round, enters a name and opens the credentials panel.</summary>
        private static frmHighscore ToCredentials()
        {
            frmHighscore high = Play.CrashIntoTheWall(Play.StartLevel(Game.Start()));
            Game.Get<TextBox>(high, "txtName").Text = "Ann";
            Game.Click(Game.Get<PictureBox>(high, "pictSubmit"));
            Assert.True(Game.Get<Panel>(high, "pnlSubmit").Visible);
            return high;
        }

        private static void Send(frmHighscore high, string user, string pass)
        {
            Game.Get<TextBox>(high, "txtUsername").Text = user;
            Game.Get<TextBox>(high, "txtPassword").Text = pass;
            Game.Click(Game.Get<PictureBox>(high, "pictSubmit2"));
            Assert.True(Game.WaitFor(() => !Game.Get<Label>(high, "lblStatus").Text.StartsWith("Status:")));
        }

        [Fact]
        public void ASubmittedScoreIsRecordedAndProceedSavesItLocally()
        {
            frmHighscore high = ToCredentials();
            Send(high, "bob", "secret");
            Assert.Equal("Data submitted", Game.Get<Label>(high, "lblStatus").Text);
            Assert.Equal(new[] { "bob\tTunnel\tMedium\t" + high.iHighscore }, server.Scores.ToArray());
            Assert.Contains("recorded " + high.iHighscore + " points for bob", Game.Get<TextBox>(high, "txtResponse").Text);
            Game.Click(Game.Get<PictureBox>(high, "pictProceed2"));
            Assert.True(Game.Get<Panel>(high, "pnlList").Visible);
            Assert.Equal("Ann", Game.Get<Label>(high, "lbl1").Text);
        }

        [Fact]
        public void WithTheServerDownTheErrorIsShownAndRetryGoesBackToTheCredentials()
        {
            frmHighscore high = ToCredentials();
            server.Stop();
            string box = Game.MessageOf(() => Send(high, "bob", "secret"));
            Assert.Contains("Couldn't connect to server! Are you online?", box);
            Assert.Equal("An error occured! Try again?", Game.Get<Label>(high, "lblStatus").Text);
            Game.Click(Game.Get<PictureBox>(high, "pictProceed2"));
            Assert.True(Game.Get<Panel>(high, "pnlSubmit").Visible);
        }

        [Fact]
        public void AnEmptyUserNameOrPasswordIsRefused()
        {
            frmHighscore high = ToCredentials();
            Game.Get<TextBox>(high, "txtUsername").Text = "bob";
            Game.Get<TextBox>(high, "txtPassword").Text = "";
            Assert.Contains("Please enter your registration data!", Game.MessageOf(() => Game.Click(Game.Get<PictureBox>(high, "pictSubmit2"))));
            Assert.True(Game.Get<Panel>(high, "pnlSubmit").Visible);
            Assert.Empty(server.Scores);
        }
    }
}
