using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GInvaders.Tests
{
    /// <summary>Drives G-Invaders' forms as a player does, in the program's folder.</summary>
    public static class Game
    {
        public static readonly string Folder = Path.GetDirectoryName(typeof(frmStart).Assembly.Location);

        /// <summary>Starts the program as Program.Main does, with the default settings and no saved files.</summary>
        public static frmStart Start(bool keepFiles = false)
        {
            if (!keepFiles)
                foreach (string name in new[] { "settings.xml", "savegame.dat", "highscore.xml" })
                    File.Delete(Path.Combine(Folder, name));
            Settings.FireMode = 1;
            Settings.PlaySound = true;
            Level();
            frmStart start = new frmStart();
            start.Show();
            Application.DoEvents();
            return start;
        }

        /// <summary>Holds the tilt stand-in level: the pointer at the centre of the screen.</summary>
        public static void Level()
        {
            Rectangle s = Screen.PrimaryScreen.Bounds;
            Cursor.Position = new Point(s.Width / 2, s.Height / 2);
        }

        /// <summary>New Game, then a tap on the intro screen; returns once the first level plays.</summary>
        public static frmMain NewGame(frmStart start)
        {
            Forms.Click(Forms.Get<Button>(start, "btnStart"));
            frmMain main = Forms.Open<frmMain>();
            Assert.True(Forms.Get<Timer>(main, "tmrStartScreenUpdate").Enabled);
            Forms.MouseUp(main, 10, 10);
            WaitPlaying(main);
            return main;
        }

        /// <summary>The shots (D-Pad and wheel) fire at most every 100 ms, counted from the form's start.</summary>
        public static void Reload(frmMain main)
        {
            Forms.WaitFor(() => false, 150);
        }

        public static void WaitPlaying(frmMain main)
        {
            Assert.True(Forms.WaitFor(() => Forms.Get<Timer>(main, "tmrUpdate").Enabled && Forms.Get<object>(main, "state").ToString() == "playing"));
        }

        /// <summary>Opens the next game form that the program opens after this one.</summary>
        public static frmMain NextMain(frmMain before, int milliseconds = 20000)
        {
            Assert.True(Forms.WaitFor(() => Forms.Open<frmMain>() != null && Forms.Open<frmMain>() != before, milliseconds));
            return Forms.Open<frmMain>();
        }

        public static ShipSprite Ship(frmMain main) { return Forms.Get<ShipSprite>(main, "ship"); }
        public static GameLevel Level(frmMain main) { return Forms.Get<GameLevel>(main, "currentLevel"); }

        public static AlienSprite[] Aliens(frmMain main)
        {
            return Level(main).Waves.Cast<AttackWave>().SelectMany(w => w.Sprites.Cast<AlienSprite>()).ToArray();
        }

        /// <summary>
        /// Once the level's banner has gone, destroys every alien of the level as each comes into
        /// view. (A level cleared while its own banner still shows is switched without a banner.)
        /// </summary>
        public static void ClearLevel(frmMain main, int milliseconds = 30000)
        {
            Assert.True(Forms.WaitFor(() => Forms.Get<int>(main, "NextLevel") == -1));
            GameLevel level = Level(main);
            Assert.True(Forms.WaitFor(() =>
            {
                level.CheckForBomb(1000000);
                return level.LevelComplete();
            }, milliseconds));
        }

        public static MissileSprite[] Flying(frmMain main)
        {
            return Forms.Get<MissileSprite[]>(main, "missile").Where(m => m != null && m.State == MissileSpriteStates.flying).ToArray();
        }
    }
}
