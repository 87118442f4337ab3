using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Caver.Tests
{
    /// <summary>Drives Caver's forms as a player does, in the program's folder.</summary>
    public static class Game
    {
        public static readonly string Folder = Path.GetDirectoryName(typeof(frmStart).Assembly.Location);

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
            Forms.MouseDown(Forms.Get<PictureBox>(start, "pictStart"));
            frmMain main = Forms.Open<frmMain>();
            Assert.True(Forms.WaitFor(() => Forms.Get<Timer>(main, "tmrMove").Enabled));
            return main;
        }

        /// <summary>Scrolls the level to the ball, tilts the phone forward and waits for the crash and the high-score form.</summary>
        public static frmHighscore CrashIntoTheWall(frmMain main)
        {
            Forms.Set(main, "cx", 0);
            Rectangle s = Screen.PrimaryScreen.Bounds;
            Cursor.Position = new Point(s.Width / 2, 0);
            Assert.True(Forms.WaitFor(() => Forms.Open<frmHighscore>() != null, 20000));
            Level();
            return Forms.Open<frmHighscore>();
        }
    }
}
