/*
 * Plays the game through its forms: the intro, tilt steering and calibration, and each fire mode's
 * missiles and bombs. It also covers hits and scoring, level and galaxy changes, and the end after
 * the last galaxy. The pointer position is read as the tilt, so moving it steers the ship.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

namespace GInvaders.Tests
{
    public class PlayTests : IDisposable
    {
        public void Dispose() { Forms.CloseAll(); }

        [Fact]
        public void NewGameShowsTheIntroThenATapStartsGalaxy01AndTheShipFollowsTheTilt()
        {
            frmMain main = Game.NewGame(Game.Start());
            Assert.Contains("Sombrero Galaxy", Forms.Get<string>(main, "sNextGalaxy"));
            // The first level played is the first entry of the galaxy's level list.
            Assert.Same(Forms.Get<System.Collections.ArrayList>(main, "gameLevels")[0], Game.Level(main));
            ShipSprite ship = Game.Ship(main);
            double x = ship.XUpdateValue;
            Rectangle s = Screen.PrimaryScreen.Bounds;
            // The pointer at the right edge tilts fully right, so the ship's X value must grow by
            // more than 20.
            Cursor.Position = new Point(s.Width - 1, s.Height / 2);
            Assert.True(Forms.WaitFor(() => ship.XUpdateValue > x + 20));
        }

        [Fact]
        public void PlaySubtractsTheCalibration()
        {
            frmStart start = Game.Start();
            // Set before the game starts so that play reads it; the pointer a quarter screen right
            // reads 4.9, and 4.9 minus 4.9 leaves no tilt.
            start.CalX = 4.9;
            frmMain main = Game.NewGame(start);
            ShipSprite ship = Game.Ship(main);
            // The pointer a quarter screen right is a tilt of 4.9 m/s^2, which the calibration cancels.
            Rectangle s = Screen.PrimaryScreen.Bounds;
            Cursor.Position = new Point(s.Width * 3 / 4, s.Height / 2);
            // Lets the ship settle for 300 ms before sampling, then expects it to move less than 2
            // in the next second.
            Forms.WaitFor(() => false, 300);
            double x = ship.XUpdateValue;
            Forms.WaitFor(() => false, 1000);
            Assert.InRange(ship.XUpdateValue, x - 2, x + 2);
        }

        [Fact]
        public void TheDPadFiresWithUpAndAHeldDownFiresABomb()
        {
            frmMain main = Game.NewGame(Game.Start());
            // Waits out the 100 ms after the form's start during which no shot fires.
            Game.Reload(main);
            Forms.Key(main, "OnKeyDown", Keys.Up);
            Assert.Single(Game.Flying(main));
            int bombs = Variables.Bombs;
            // Fifteen repeated Down presses act as a held key, which spends one bomb.
            for (int i = 0; i < 15; i++) Forms.Key(main, "OnKeyDown", Keys.Down);
            Assert.True(Forms.WaitFor(() => Variables.Bombs == bombs - 1));
            Assert.Contains(Forms.Get<BombSprite[]>(main, "bombs"), b => b != null && b.State != BombSpriteStates.loaded);
        }

        [Fact]
        public void TheScrollWheelFiresOneWayAndChargesABombTheOther()
        {
            frmStart start = Game.Start();
            Settings.FireMode = (int)FireModes.HTC;
            frmMain main = Game.NewGame(start);
            Game.Reload(main);
            // One wheel notch is 120; a notch down fires a missile, and notches up charge a bomb.
            Forms.Mouse(main, "OnMouseWheel", 10, 10, -120);
            Assert.Single(Game.Flying(main));
            int bombs = Variables.Bombs;
            for (int i = 0; i < 15; i++) Forms.Mouse(main, "OnMouseWheel", 10, 10, 120);
            Assert.True(Forms.WaitFor(() => Variables.Bombs == bombs - 1));
        }

        [Fact]
        public void TheOnScreenMissileAndBombBarsFireWhileHeld()
        {
            frmStart start = Game.Start();
            Settings.FireMode = (int)FireModes.Soft01;
            frmMain main = Game.NewGame(start);
            Rectangle fire = Forms.Get<Rectangle>(main, "SoftFire");
            Rectangle bomb = Forms.Get<Rectangle>(main, "SoftBomb");
            // Holding the on-screen fire bar keeps firing, at least two missiles.
            Forms.MouseDown(main, fire.X + fire.Width / 2, fire.Y + fire.Height / 2);
            Assert.True(Forms.WaitFor(() => Game.Flying(main).Length >= 2));
            Forms.MouseUp(main, fire.X + fire.Width / 2, fire.Y + fire.Height / 2);
            // Releasing on the bar does not open the pause menu, as a tap elsewhere does.
            Assert.False(Forms.Get<bool>(main, "isMenu"));
            int bombs = Variables.Bombs;
            Forms.MouseDown(main, bomb.X + bomb.Width / 2, bomb.Y + bomb.Height / 2);
            Assert.True(Forms.WaitFor(() => Variables.Bombs == bombs - 1));
        }

        [Fact]
        public void AHitAlienExplodesAndTheScoreRises()
        {
            frmMain main = Game.NewGame(Game.Start());
            // Waits for a visible alien below the top edge, so that a shot can reach it.
            Assert.True(Forms.WaitFor(() => Game.Aliens(main).Any(a => a.State == AlienSpriteStates.visible && a.SpriteRectangle.Y > 0)));
            AlienSprite alien = Game.Aliens(main).First(a => a.State == AlienSpriteStates.visible && a.SpriteRectangle.Y > 0);
            Assert.True(Forms.WaitFor(() =>
            {
                // Whenever no missile is flying, one is placed at the alien's centre 5 pixels
                // under it, until the alien is past its hit state.
                if (Game.Flying(main).Length == 0)
                    main.fireIt(alien.SpriteRectangle.X + alien.SpriteRectangle.Width / 2, alien.SpriteRectangle.Bottom + 5, 0, 1, 1, 1);
                return alien.State != AlienSpriteStates.visible && alien.State != AlienSpriteStates.hit;
            }));
            // The score starts at 0, so one alien is worth 10 points.
            Assert.Equal(10, Variables.Score);
            Assert.True(Forms.WaitFor(() => !alien.IsAlive));
        }

        [Fact]
        public void ClearingALevelShowsTheNextLevelsBanner()
        {
            frmMain main = Game.NewGame(Game.Start());
            GameLevel first = Game.Level(main);
            Game.ClearLevel(main);
            // After the level is cleared, the banner for level 2 shows, and the second list entry
            // becomes the current level.
            Assert.True(Forms.WaitFor(() => Forms.Get<string>(main, "sNextLevel") == "Level 2"));
            Assert.True(Forms.WaitFor(() => Game.Level(main) != first));
            Assert.Same(Forms.Get<System.Collections.ArrayList>(main, "gameLevels")[1], Game.Level(main));
        }

        [Fact]
        public void AfterTheBossTheShipLeavesForTheNextGalaxy()
        {
            frmStart start = Game.Start();
            Variables.Reset();
            // Level 6 before NextGalaxy opens the galaxy on its last level, the boss. After it the
            // counter is 8, the first level of the second galaxy, index 1.
            Variables.CurrentLevel = 6;
            start.NextGalaxy();
            frmMain main = Forms.Open<frmMain>();
            Game.WaitPlaying(main);
            Assert.True(Forms.Get<bool>(main, "LastLevel"));
            Game.ClearLevel(main);
            Assert.True(Forms.WaitFor(() => Forms.Get<string>(main, "sNextLevel").Contains("saved the Sombrero Galaxy")));
            frmMain next = Game.NextMain(main);
            Assert.Equal(1, Variables.CurrentGalaxy);
            Assert.Contains("Pinwheel Galaxy", Forms.Get<string>(next, "sNextGalaxy"));
            Assert.Equal(8, Variables.CurrentLevel);
        }

        [Fact]
        public void EveryGalaxyHasSevenLevelsOfAliens()
        {
            // Every galaxy index from 0 up is opened at level 1 and must hold seven levels, each
            // with waves.
            for (int galaxy = 0; galaxy < Settings.GalaxyCount; galaxy++)
            {
                frmStart start = Game.Start();
                Variables.Reset();
                Variables.CurrentGalaxy = galaxy;
                Variables.CurrentLevel = 1;
                start.NextGalaxy();
                frmMain main = Forms.Open<frmMain>();
                System.Collections.ArrayList levels = Forms.Get<System.Collections.ArrayList>(main, "gameLevels");
                Assert.Equal(7, levels.Count);
                Assert.All(levels.Cast<GameLevel>(), l => Assert.NotEmpty(l.Waves));
                // Closes the forms before the next galaxy's fresh start.
                Forms.CloseAll();
            }
        }

        [Fact]
        public void AfterTheLastGalaxyTheEndScreenLeadsToTheHighScores()
        {
            frmStart start = Game.Start();
            Variables.Reset();
            Variables.CurrentGalaxy = 9;
            // 69 is 9 * 7 + 6, the same position that level 6 has in the first galaxy, so the
            // tenth galaxy opens on its last level.
            Variables.CurrentLevel = 69;
            start.NextGalaxy();
            frmMain main = Forms.Open<frmMain>();
            Game.WaitPlaying(main);
            Assert.Contains("Milky Way", Forms.Get<string>(main, "sNextGalaxy"));
            Game.ClearLevel(main);
            // Clearing the last galaxy starts the end screen, which leads to the high-score form
            // within 10 seconds.
            Assert.True(Forms.WaitFor(() => Forms.Get<Timer>(main, "tmrEndScreenUpdate").Enabled, 20000));
            Assert.True(Forms.WaitFor(() => Forms.Open<frmHighscore>() != null, 10000));
        }
    }
}
