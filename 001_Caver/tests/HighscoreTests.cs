using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using Xunit;

namespace Caver.Tests
{
    public class HighscoreTests : IDisposable
    {
        public void Dispose() { Play.CloseAll(); }

        private static string HighscoreFile { get { return Path.Combine(Game.Folder, "highscore.xml"); } }

        /// <summary>Writes a table of the given scores, best first, for Tunnel at Medium.</summary>
        private static void WriteTable(params int[] scores)
        {
            string rows = string.Concat(scores.Select((p, i) =>
                string.Format("<platz name=\"P{0}\" platz=\"{0}\" level=\"Tunnel\" difficulty=\"Medium\" punkte=\"{1}\" />", i + 1, p)));
            File.WriteAllText(HighscoreFile, "<Highscore><platz name=\"X\" platz=\"1\" level=\"Narrows\" difficulty=\"Medium\" punkte=\"7\" />" + rows + "</Highscore>");
        }

        /// <summary>Plays Tunnel until the ball hits the wall.</summary>
        private static frmHighscore Round(frmStart start)
        {
            while (Game.Get<Label>(start, "lblTitle").Text != "Tunnel")
                Game.MouseDown(Game.Get<PictureBox>(start, "pictRight"));
            return Play.CrashIntoTheWall(Play.StartLevel(start));
        }

        [Fact]
        public void ATopTenScoreAsksForANameProceedSavesItAndBackShowsTheBestOnTheStartScreen()
        {
            frmStart start = Game.Start();
            frmHighscore high = Round(start);
            Assert.True(Game.Get<Panel>(high, "pnlName").Visible);
            Game.Get<TextBox>(high, "txtName").Text = "";
            Assert.Contains("Please enter a name!", Game.MessageOf(() => Game.Click(Game.Get<PictureBox>(high, "pictProceed"))));
            Assert.True(Game.Get<Panel>(high, "pnlName").Visible);

            Game.Get<TextBox>(high, "txtName").Text = "Ann";
            Game.Click(Game.Get<PictureBox>(high, "pictProceed"));
            Assert.True(Game.Get<Panel>(high, "pnlList").Visible);
            Assert.Equal("Ann", Game.Get<Label>(high, "lbl1").Text);
            XmlDocument doc = new XmlDocument();
            doc.Load(HighscoreFile);
            XmlNode row = doc.SelectSingleNode("//platz[@name='Ann']");
            Assert.Equal(Convert.ToString(high.iHighscore), row.Attributes["punkte"].Value);
            Assert.Equal("Tunnel", row.Attributes["level"].Value);

            Game.Click(Game.Get<PictureBox>(high, "pictBack"));
            Assert.True(start.Visible);
            Assert.Contains("Highscore: " + high.iHighscore + " (Medium)", Game.Get<Label>(start, "lblPreview").Text);
        }

        [Fact]
        public void ALowerScoreShowsTheListAtOnceAndRestartPlaysTheSameLevelAgain()
        {
            WriteTable(100000, 90000, 80000, 70000, 60000, 50000, 40000, 30000, 20000, 10000);
            frmStart start = Game.Start(keepFiles: true);
            frmHighscore high = Round(start);
            Assert.True(Game.Get<Panel>(high, "pnlList").Visible);
            Assert.Equal("P10", Game.Get<Label>(high, "lbl10").Text);
            Game.Click(Game.Get<PictureBox>(high, "pictRestart"));
            frmMain again = Game.Open<frmMain>();
            Assert.NotNull(again);
            Assert.Equal("Tunnel", again.sLevel);
        }

        [Fact]
        public void ANewScoreTakesItsPlaceAndTheRestMoveDownWhileOtherTablesStay()
        {
            WriteTable(900000, 800000, 1, 0);
            frmStart start = Game.Start(keepFiles: true);
            frmHighscore high = Round(start);
            Game.Get<TextBox>(high, "txtName").Text = "Ann";
            Game.Click(Game.Get<PictureBox>(high, "pictProceed"));
            string[] names = Enumerable.Range(1, 5).Select(i => Game.Get<Label>(high, "lbl" + i).Text).ToArray();
            Assert.Equal(new[] { "P1", "P2", "Ann", "P3", "P4" }, names);
            XmlDocument doc = new XmlDocument();
            doc.Load(HighscoreFile);
            Assert.Equal("4", doc.SelectSingleNode("//platz[@name='P3']").Attributes["platz"].Value);
            Assert.Equal("7", doc.SelectSingleNode("//platz[@level='Narrows']").Attributes["punkte"].Value);
        }
    }
}
