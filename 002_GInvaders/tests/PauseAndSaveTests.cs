/*
 * Drives the pause menu of a running game through resume, a fresh game, Save Game followed by Load
 * Game, and the three refusals of Save Game.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

namespace GInvaders.Tests
{
    public class PauseAndSaveTests : IDisposable
    {
        public void Dispose() { Forms.CloseAll(); }

        /// <summary>
        /// Taps the centre of one of the game form's menu rectangles, given by the name of the
        /// field that holds it.
        /// </summary>
        private static void Tap(frmMain main, string rect)
        {
            Rectangle r = Forms.Get<Rectangle>(main, rect);
            Forms.MouseUp(main, r.X + r.Width / 2, r.Y + r.Height / 2);
        }

        private static frmMain Paused(frmStart start)
        {
            frmMain main = Game.NewGame(start);
            // A tap during play opens the pause menu and stops the update timer.
            Forms.MouseUp(main, 10, 10);
            Assert.True(Forms.Get<bool>(main, "isMenu"));
            Assert.True(Forms.WaitFor(() => !Forms.Get<Timer>(main, "tmrUpdate").Enabled));
            return main;
        }

        [Fact]
        public void ATapPausesAndResumeGoesOn()
        {
            frmMain main = Paused(Game.Start());
            Tap(main, "rectResume");
            Assert.False(Forms.Get<bool>(main, "isMenu"));
            Assert.True(Forms.Get<Timer>(main, "tmrUpdate").Enabled);
        }

        [Fact]
        public void NewGameFromThePauseMenuStartsAFreshGame()
        {
            frmMain main = Paused(Game.Start());
            Variables.Score = 300;
            Tap(main, "rectNewGame");
            frmMain fresh = Game.NextMain(main);
            Assert.True(main.IsDisposed);
            // The score set before the tap shows that the new game started from a reset state, at
            // level 1.
            Assert.Equal(0, Variables.Score);
            Assert.Equal(1, Variables.CurrentLevel);
        }

        [Fact]
        public void SaveGameWritesTheGameThatLoadGameResumes()
        {
            frmStart start = Game.Start();
            frmMain main = Paused(start);
            Variables.Score = 250;
            // Re-runs the level start after the score change, since Save Game writes the values as
            // they stood when the level started.
            Forms.Call(main, "activateLevel", Game.Level(main));
            Assert.Contains("Game saved!", Forms.MessageOf(() => Tap(main, "rectSave")));
            Assert.True(File.Exists(Path.Combine(Game.Folder, "savegame.dat")));
            // The save key takes a string through encryption and back unchanged.
            Assert.Equal("SaveGame;", Crypto.decrypt3des(Crypto.encrypt3des("SaveGame;", Settings.SaveKeySeed), Settings.SaveKeySeed));
            Tap(main, "rectExit");
            Assert.True(main.IsDisposed);
            Assert.True(start.Visible);

            // Cleared first, so a score of 250 after loading can only come from the file.
            Variables.Reset();
            Forms.Click(Forms.Get<Button>(start, "btnLoadGame"));
            frmMain loaded = Forms.Open<frmMain>();
            // Galaxy 1's first level opens with the intro again.
            Forms.MouseUp(loaded, 10, 10);
            Game.WaitPlaying(loaded);
            Assert.Equal(250, Variables.Score);
            // The saved galaxy index 0 is the first galaxy.
            Assert.Equal(0, Variables.CurrentGalaxy);
            Assert.Equal(1, Variables.CurrentLevel);
        }

        [Fact]
        public void SaveGameIsRefusedWhileHitWithoutLivesAndAfterTheGalaxyIsSaved()
        {
            frmMain main = Paused(Game.Start());
            ShipSprite ship = Game.Ship(main);
            ship.State = ShipSpriteStates.hit;
            Assert.Contains("Your ship has to be visible to save the game!", Forms.MessageOf(() => Tap(main, "rectSave")));
            // Each condition is put right before the next is tried, so each message has one cause:
            // a hidden ship, lives below zero, then the DontSave flag.
            ship.State = ShipSpriteStates.visible;
            ship.Lives = -1;
            Assert.Contains("You don't have enough lives!", Forms.MessageOf(() => Tap(main, "rectSave")));
            ship.Lives = 1;
            Forms.Set(main, "DontSave", true);
            Assert.Contains("Saving at this point is not possible!", Forms.MessageOf(() => Tap(main, "rectSave")));
            // No refusal writes the file.
            Assert.False(File.Exists(Path.Combine(Game.Folder, "savegame.dat")));
        }
    }
}
