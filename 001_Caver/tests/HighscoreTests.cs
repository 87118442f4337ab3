/*
 * Checks what happens after a crash in Tunnel. A score that places asks for a name, saves it to
 * highscore.xml and lists it first. A score below a full ten-row table shows the list at once. A
 * new row pushes lower rows down and leaves other levels' rows untouched. The tests write or
 * delete highscore.xml in the program folder, and Dispose closes every form so the next test
 * starts clean.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using Games.Tests;
using Xunit;

namespace Caver.Tests
{
    public class HighscoreTests : IDisposable
    {
        public void Dispose() { Forms.CloseAll(); }

        private static string HighscoreFile { get { return Path.Combine(Game.Folder, "highscore.xml"); } }

        /// <summary>Writes a table of the given scores, best first, for Tunnel at Medium.</summary>
        private static void WriteTable(params int[] scores)
        {
            // Rows get names P1, P2, ... and platz values 1, 2, ... in argument order. For
            // example, WriteTable(900000, 800000) gives P1 at 900000 and P2 at 800000.
            string rows = string.Concat(scores.Select((p, i) =>
                string.Format("<platz name=\"P{0}\" platz=\"{0}\" level=\"Tunnel\" difficulty=\"Medium\" punkte=\"{1}\" />", i + 1, p)));
            // One Narrows row with punkte 7 comes first, so a test can check that rows for another
            // level survive a save.
            File.WriteAllText(HighscoreFile, "<Highscore><platz name=\"X\" platz=\"1\" level=\"Narrows\" difficulty=\"Medium\" punkte=\"7\" />" + rows + "</Highscore>");
        }

        /// <summary>Plays Tunnel until the ball hits the wall.</summary>
        private static frmHighscore Round(frmStart start)
        {
            // Presses the right arrow until Tunnel's title shows.
            while (Forms.Get<Label>(start, "lblTitle").Text != "Tunnel")
                Forms.MouseDown(Forms.Get<PictureBox>(start, "pictRight"));
            return Play.CrashIntoTheWall(Play.StartLevel(start));
        }

        [Fact]
        public void ATopTenScoreAsksForANameProceedSavesItAndBackShowsTheBestOnTheStartScreen()
        {
            frmStart start = Game.Start();
            frmHighscore high = Round(start);
            Assert.True(Forms.Get<Panel>(high, "pnlName").Visible);
            // An empty name must bring up a message box, and the name panel must stay open.
            Forms.Get<TextBox>(high, "txtName").Text = "";
            Assert.Contains("Please enter a name!", Forms.MessageOf(() => Forms.Click(Forms.Get<PictureBox>(high, "pictProceed"))));
            Assert.True(Forms.Get<Panel>(high, "pnlName").Visible);

            Forms.Get<TextBox>(high, "txtName").Text = "Ann";
            Forms.Click(Forms.Get<PictureBox>(high, "pictProceed"));
            Assert.True(Forms.Get<Panel>(high, "pnlList").Visible);
            Assert.Equal("Ann", Forms.Get<Label>(high, "lbl1").Text);
            XmlDocument doc = new XmlDocument();
            doc.Load(HighscoreFile);
            XmlNode row = doc.SelectSingleNode("//platz[@name='Ann']");
            Assert.Equal(Convert.ToString(high.iHighscore), row.Attributes["punkte"].Value);
            Assert.Equal("Tunnel", row.Attributes["level"].Value);

            Forms.Click(Forms.Get<PictureBox>(high, "pictBack"));
            Assert.True(start.Visible);
            Assert.Contains("Highscore: " + high.iHighscore + " (Medium)", Forms.Get<Label>(start, "lblPreview").Text);
        }

        [Fact]
        public void ALowerScoreShowsTheListAtOnceAndRestartPlaysTheSameLevelAgain()
        {
            // With ten rows and the lowest at 10000, the test expects the round to score too
            // little to place. The name panel is then skipped and P10 stays in tenth place.
            WriteTable(100000, 90000, 80000, 70000, 60000, 50000, 40000, 30000, 20000, 10000);
            frmStart start = Game.Start(keepFiles: true);
            frmHighscore high = Round(start);
            Assert.True(Forms.Get<Panel>(high, "pnlList").Visible);
            Assert.Equal("P10", Forms.Get<Label>(high, "lbl10").Text);
            Forms.Click(Forms.Get<PictureBox>(high, "pictRestart"));
            frmMain again = Forms.Open<frmMain>();
            Assert.NotNull(again);
            Assert.Equal("Tunnel", again.sLevel);
        }

        [Fact]
        public void ANewScoreTakesItsPlaceAndTheRestMoveDownWhileOtherTablesStay()
        {
            // Places 3 and 4 hold 1 and 0, so any positive score lands third. Ann takes platz 3,
            // P3 moves to 4 and P4 to 5.
            WriteTable(900000, 800000, 1, 0);
            frmStart start = Game.Start(keepFiles: true);
            frmHighscore high = Round(start);
            Forms.Get<TextBox>(high, "txtName").Text = "Ann";
            Forms.Click(Forms.Get<PictureBox>(high, "pictProceed"));
            string[] names = Enumerable.Range(1, 5).Select(i => Forms.Get<Label>(high, "lbl" + i).Text).ToArray();
            Assert.Equal(new[] { "P1", "P2", "Ann", "P3", "P4" }, names);
            XmlDocument doc = new XmlDocument();
            doc.Load(HighscoreFile);
            Assert.Equal("4", doc.SelectSingleNode("//platz[@name='P3']").Attributes["platz"].Value);
            // The Narrows row still has punkte 7 after the save.
            Assert.Equal("7", doc.SelectSingleNode("//platz[@level='Narrows']").Attributes["punkte"].Value);
        }
    }
}
