/*
 * Checks the start menu and its dialogs: the version label and the donation link, and options
 * written to settings.xml and read at the next start. It also covers the shots and alien shields
 * of each difficulty, calibration saved and reloaded, and the messages of Load Game with a missing
 * or unreadable save.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

namespace GInvaders.Tests
{
    public class MenuTests : IDisposable
    {
        public void Dispose() { Forms.CloseAll(); }

        [Fact]
        public void TheMenuShowsTheVersionAndTheDonationLinkOpensThePage()
        {
            frmStart start = Game.Start();
            Assert.Equal("Version 0.8.1", Forms.Get<Label>(start, "lblVersion").Text);
            // The desktop's opener, xdg-open, is replaced by one that notes the page it is given.
            string bin = Path.Combine(Path.GetTempPath(), "opener-" + Guid.NewGuid().ToString("N"));
            string noted = Path.Combine(bin, "page");
            Directory.CreateDirectory(bin);
            File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh\necho \"$1\" > '" + noted + "'\n");
            System.Diagnostics.Process.Start("chmod", "+x " + Path.Combine(bin, "xdg-open")).WaitForExit();
            string path = Environment.GetEnvironmentVariable("PATH");
            Environment.SetEnvironmentVariable("PATH", bin + ":" + path);
            try
            {
                Forms.Click(Forms.Get<LinkLabel>(start, "lblUrl"));
                // The opener runs as a separate process, so the test waits for the file to be
                // written.
                Assert.True(Forms.WaitFor(() => File.Exists(noted) && File.ReadAllText(noted).Length > 0));
                Assert.Equal("http://www.spacegames.example/?s=donations", File.ReadAllText(noted).Trim());
            }
            finally
            {
                // PATH is restored even when an assert fails, so later tests reach the real
                // opener.
                Environment.SetEnvironmentVariable("PATH", path);
            }
        }

        [Fact]
        public void OptionsAreSavedReadBackAtStartAndUsedInPlay()
        {
            frmStart start = Game.Start();
            Forms.Click(Forms.Get<Button>(start, "btnOptions"));
            frmOptions options = Forms.Open<frmOptions>();
            Forms.Get<ComboBox>(options, "cmbDiff").SelectedItem = "hard";
            Forms.Get<CheckBox>(options, "chkSound").Checked = false;
            Forms.Get<ComboBox>(options, "cmbFireWith").SelectedIndex = (int)FireModes.Soft01;
            // OK writes settings.xml, which holds the difficulty and the sound setting as element
            // text.
            Forms.Get<MenuItem>(options, "mnuOK").PerformClick();
            string xml = File.ReadAllText(Path.Combine(Game.Folder, "settings.xml"));
            Assert.Contains(">hard<", xml);
            Assert.Contains(">off<", xml);
            start.Dispose();

            // These values differ from those of hard, so the asserts after the restart pass only
            // if the start read the file: hard gives 7 shots and alien shield 3.
            Settings.MaxShots = 10; Settings.AlienShield = 2;
            frmStart again = Game.Start(keepFiles: true);
            Assert.Equal(7, Settings.MaxShots);
            Assert.Equal(3, Settings.AlienShield);
            Assert.False(Settings.PlaySound);
            Assert.Equal((int)FireModes.Soft01, Settings.FireMode);
            frmMain main = Game.NewGame(again);
            Assert.False(Forms.Get<System.Drawing.Rectangle>(main, "SoftFire").IsEmpty);
            // GetMissiles is private and is called by reflection; it returns the shot count.
            Assert.Equal(7, (int)typeof(frmMain).GetMethod("GetMissiles", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(main, null));
            // An alien's hit limit follows the difficulty's shield.
            Assert.Equal(Settings.AlienShield, Game.Aliens(main)[0].HitLimit);
        }

        [Theory]
        [InlineData("easy", 12, 1)]
        [InlineData("expert", 5, 4)]
        public void EachDifficultySetsShotsAndAlienShields(string difficulty, int shots, int shield)
        {
            // A minimal settings file with only the difficulty and the fire mode, in the element
            // layout the options form writes.
            File.WriteAllText(Path.Combine(Game.Folder, "settings.xml"),
                "<Options><option1 name=\"difficulty\">" + difficulty + "</option1><option6 name=\"firemode\">0</option6></Options>");
            // The start form is disposed at the end of the block; only the values read at start
            // matter here.
            using (Game.Start(keepFiles: true))
            {
                Assert.Equal(shots, Settings.MaxShots);
                Assert.Equal(shield, Settings.AlienShield);
                Assert.Equal(0, Settings.FireMode);
            }
        }

        [Fact]
        public void CalibrateSavesTheReadingAtRest()
        {
            frmStart start = Game.Start();
            System.Drawing.Rectangle s = Screen.PrimaryScreen.Bounds;
            // The pointer a quarter screen above the centre reads as a tilt of about -4.9 on the Y
            // axis, the same scale PlayTests uses for X.
            Cursor.Position = new System.Drawing.Point(s.Width / 2, s.Height / 4);
            Forms.Click(Forms.Get<Button>(start, "btnCalibrate"));
            frmCalibrate cal = Forms.Open<frmCalibrate>();
            Forms.Click(Forms.Get<Button>(cal, "btnCalibrate"));
            // Waits up to 10 seconds for the calibration form to close itself and collects the
            // message it shows.
            string box = Forms.MessageOf(() => Forms.WaitFor(() => cal.IsDisposed, 10000));
            Assert.Contains("Calibrating done. Settings saved!", box);
            Assert.InRange(start.CalY, -5.0, -4.8);
            Assert.Contains("caly", File.ReadAllText(Path.Combine(Game.Folder, "settings.xml")));
            start.Dispose();
            // A restart reads caly back from the file.
            using (frmStart again = Game.Start(keepFiles: true))
                Assert.InRange(again.CalY, -5.0, -4.8);
        }

        [Fact]
        public void LoadGameWithoutASaveSaysSoAndExitClosesTheMenu()
        {
            frmStart start = Game.Start();
            Assert.Contains("Couldn't find save game!", Forms.MessageOf(() => Forms.Click(Forms.Get<Button>(start, "btnLoadGame"))));
            // Encrypted with the save key but not a valid save, so loading calls it invalid rather
            // than missing.
            File.WriteAllText(Path.Combine(Game.Folder, "savegame.dat"), GInvaders.Crypto.encrypt3des("Nonsense;", Settings.SaveKeySeed));
            Assert.Contains("Invalid save game!", Forms.MessageOf(() => Forms.Click(Forms.Get<Button>(start, "btnLoadGame"))));
            Forms.Click(Forms.Get<Button>(start, "btnExit"));
            // Exit hides the start menu.
            Assert.False(start.Visible);
        }
    }
}
