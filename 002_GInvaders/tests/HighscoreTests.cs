/*
 * Plays games to their end and checks the high-score form. A name is required, an entry survives a
 * restart and is ranked against the kept list, and a score not above a full top ten skips the name
 * panel.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

namespace GInvaders.Tests
{
    public class HighscoreTests : IDisposable
    {
        /// <summary>
        /// Closes the forms each test opened, so the next test starts with none.
        /// </summary>
        public void Dispose() { Forms.CloseAll(); }

        /// <summary>Plays until the last ship is shot down with the given score; returns the high-score form.</summary>
        private static frmHighscore GameOver(frmStart start, int score)
        {
            frmMain main = Game.NewGame(start);
            // Set before the last ship is lost, since the high-score form reads the score when it
            // opens.
            Variables.Score = score;
            ShipSprite ship = Game.Ship(main);
            ship.Lives = 0;
            // With no spare lives left, a hit at the ship's limit ends the game, and the
            // high-score form then appears on its own.
            ship.HitHasKilled(ship.HitLimit);
            Assert.True(Forms.WaitFor(() => Forms.Open<frmHighscore>() != null));
            return Forms.Open<frmHighscore>();
        }

        [Fact]
        public void GameOverAsksForANameAndTheListIsKeptAcrossARestart()
        {
            frmStart start = Game.Start();
            frmHighscore high = GameOver(start, 1234);
            Forms.Get<TextBox>(high, "txtName").Text = "";
            Assert.Contains("Please enter a name!", Forms.MessageOf(() => Forms.Click(Forms.Get<Button>(high, "btnProceed"))));
            Forms.Get<TextBox>(high, "txtName").Text = "Ann";
            Forms.Click(Forms.Get<Button>(high, "btnProceed"));
            Assert.True(Forms.Get<Panel>(high, "pnlList").Visible);
            Assert.Equal("Ann", Forms.Get<Label[]>(high, "lblNames")[0].Text);
            Forms.Click(Forms.Get<Button>(high, "btnBack"));
            Assert.True(start.Visible);
            Assert.Null(Forms.Open<frmMain>());
            start.Dispose();

            // Keeps highscore.xml from the first round, so the second score is ranked against the
            // first.
            frmStart again = Game.Start(keepFiles: true);
            frmHighscore second = GameOver(again, 100);
            Forms.Get<TextBox>(second, "txtName").Text = "Bob";
            Forms.Click(Forms.Get<Button>(second, "btnProceed"));
            Label[] names = Forms.Get<Label[]>(second, "lblNames");
            Label[] points = Forms.Get<Label[]>(second, "lblPoints");
            // 100 does not beat 1234, so it takes the first free place, which is the second.
            Assert.Equal(new[] { "Ann", "Bob" }, new[] { names[0].Text, names[1].Text });
            Assert.Equal(new[] { "1234", "100" }, new[] { points[0].Text, points[1].Text });
        }

        [Fact]
        public void AScoreBelowAFullTopTenShowsTheListAtOnce()
        {
            string rows = "";
            // Place i gets 2000 - i * 100 points, from 1900 down to 1000, filling all ten places.
            for (int i = 1; i <= 10; i++) rows += "<platz name=\"P" + i + "\" platz=\"" + i + "\" punkte=\"" + (2000 - i * 100) + "\" />";
            File.WriteAllText(Path.Combine(Game.Folder, "highscore.xml"), "<Highscore>" + rows + "</Highscore>");
            // A score of 1000 only equals the tenth place, which is not enough, so the list shows
            // at once and is unchanged.
            frmHighscore high = GameOver(Game.Start(keepFiles: true), 1000);
            Assert.True(Forms.Get<Panel>(high, "pnlList").Visible);
            Assert.Equal("P10", Forms.Get<Label[]>(high, "lblNames")[9].Text);
        }
    }
}
