/*
 * Plays rounds through the forms to check the game's rules. These cover the scroll speed set by
 * difficulty, the ball following tilt minus calibration, the meaning of map colours, the crash
 * that ends a round, pause and back, and reading and writing settings.xml. The tests tilt by
 * moving Cursor.Position. They read private state such as cx, the scroll offset, through
 * reflection.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

namespace Caver.Tests
{
    public class PlayTests : IDisposable
    {
        public void Dispose() { Forms.CloseAll(); }

        [Fact]
        public void StartScrollsTheLevelAtTheDifficultysSpeedAndTheDistanceGrows()
        {
            frmStart start = Game.Start();
            frmMain main = Play.StartLevel(start);
            Assert.False(start.Visible);
            // Medium's speed of 4 is scaled by RatioX and rounded. With a RatioX of 2, for
            // example, that is 8.
            Assert.Equal((int)(4 * start.RatioX + 0.5), Forms.Get<int>(main, "Velocity"));
            int cx = Forms.Get<int>(main, "cx");
            // cx falls as the level scrolls, so a drop of more than 10 shows that it moves.
            Assert.True(Forms.WaitFor(() => Forms.Get<int>(main, "cx") < cx - 10));
        }

        [Fact]
        public void TheBallFollowsTheTiltLessTheCalibration()
        {
            frmStart start = Game.Start();
            Rectangle s = Screen.PrimaryScreen.Bounds;
            // The calibration is set on the start form before the level starts.
            start.CalY = 4.9;
            frmMain main = Play.StartLevel(start);
            // The pointer a quarter screen down is a tilt of 4.9 m/s^2: the calibration cancels it.
            Cursor.Position = new Point(s.Width / 2, s.Height * 3 / 4);
            object ball = Forms.Get<object>(main, "myBall");
            double y0 = PositionY(ball);
            // A condition that never holds makes WaitFor simply pump messages for one second.
            Forms.WaitFor(() => false, 1000);
            // Staying within one pixel of y0 counts as standing still.
            Assert.InRange(PositionY(Forms.Get<object>(main, "myBall")), y0 - 1, y0 + 1);
            // Tilted further down, the ball rolls down.
            Cursor.Position = new Point(s.Width / 2, s.Height - 1);
            // At the bottom edge the tilt is greater than the calibration, so the ball must move
            // more than 20 down.
            Assert.True(Forms.WaitFor(() => PositionY(Forms.Get<object>(main, "myBall")) > y0 + 20));
        }

        /// <summary>frmMain's own collision test at a point of the play area.</summary>
        private static bool CheckCrash(frmMain main, int x, int y)
        {
            // The private CheckCrash is invoked with screen coordinates. Besides returning the
            // result, it sets the Slo and Acc flags that the colour test reads.
            var method = typeof(frmMain).GetMethod("CheckCrash", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
            return (bool)method.Invoke(main, new object[] { x, y });
        }

        private static double PositionY(object ball)
        {
            // Position is a field of the ball, and Y is a field of the value it holds. Both are
            // read by reflection.
            object pos = ball.GetType().GetField("Position").GetValue(ball);
            return (double)pos.GetType().GetField("Y").GetValue(pos);
        }

        [Fact]
        public void WhiteIsFreeRedSlowsGreenSpeedsAndAnyOtherColourIsWall()
        {
            frmStart start = Game.Start();
            frmMain main = Play.StartLevel(start);
            // Stopping tmrMove freezes cx, so the offset set below holds while points are probed.
            Forms.Get<Timer>(main, "tmrMove").Enabled = false;
            Rectangle area = Forms.Get<Rectangle>(main, "FullArea");
            Bitmap map1 = Forms.Get<Bitmap[]>(main, "bImages")[1];
            // fx and fy are map pixels per screen pixel. A 480-wide map on a 240-wide area, for
            // example, gives fx = 2.
            double fx = (double)map1.Width / area.Width, fy = (double)map1.Height / area.Height;
            // The level scrolled by one map, so the screen shows Tunnel's 002.png: red at
            // (100-180, 200-300), green at (300-380, 340-440), white corridor 200-440.
            Forms.Set(main, "cx", -(int)Math.Ceiling(map1.Width / fx));
            // A map point becomes a screen point by dividing by the scale, after px is shifted by
            // 8 map pixels.
            Func<int, int, bool> crash = (px, py) => CheckCrash(main, (int)((px + 8) / fx), (int)(py / fy));

            Assert.False(crash(240, 400));
            // White leaves both flags clear. Red then sets Slo, and green sets Acc while clearing
            // Slo.
            Assert.False(Forms.Get<bool>(main, "Slo") || Forms.Get<bool>(main, "Acc"));
            Assert.False(crash(140, 250));
            Assert.True(Forms.Get<bool>(main, "Slo"));
            Assert.False(crash(340, 400));
            Assert.True(Forms.Get<bool>(main, "Acc"));
            Assert.False(Forms.Get<bool>(main, "Slo"));
            // At y 100, above the white corridor, the map is wall.
            Assert.True(crash(240, 100));
        }

        [Fact]
        public void ACrashEndsTheRoundWithTheDistanceAsScore()
        {
            frmStart start = Game.Start();
            frmMain main = Play.StartLevel(start);
            frmHighscore high = Play.CrashIntoTheWall(main);
            // After the crash, the move timer is off and both buttons hold the blank image,
            // compared by reference.
            Assert.False(Forms.Get<Timer>(main, "tmrMove").Enabled);
            Assert.Same(Images.imgNone, Forms.Get<PictureBox>(main, "pictBack").Image);
            Assert.Same(Images.imgNone, Forms.Get<PictureBox>(main, "pictPause").Image);
            long score = Forms.Get<long>(main, "HighScore");
            Assert.True(score > 0);
            Assert.Equal(score, high.iHighscore);
            Assert.Equal(Convert.ToString(score), Forms.Get<Label>(high, "lblScore").Text);

            // The Game Over frame draws the cave where the collision map has its walls: down the
            // right edge, a row is drawn dark (black, or grey where a scaled edge blends) where,
            // and only where, the ball would crash there.
            Bitmap drawn = Forms.Get<Bitmap>(main, "myBackBuffer");
            Rectangle area = Forms.Get<Rectangle>(main, "FullArea");
            // Probes the column 10 pixels from the right edge at every row, and allows up to two
            // rows to disagree.
            int x = area.Width - 10, disagree = 0;
            for (int y = 0; y < area.Height; y++)
                if (CheckCrash(main, x, y) != (drawn.GetPixel(x, y).R < 128))
                    disagree++;
            Assert.InRange(disagree, 0, 2);
        }

        [Fact]
        public void PauseStopsTheScrollResumeGoesOnAndBackReturnsToTheStartScreen()
        {
            frmStart start = Game.Start();
            frmMain main = Play.StartLevel(start);
            PictureBox pause = Forms.Get<PictureBox>(main, "pictPause");
            Forms.Click(pause);
            Assert.Same(Images.imgResume, pause.Image);
            int cx = Forms.Get<int>(main, "cx");
            // Pumps messages for 300 ms while paused, and cx must not change.
            Forms.WaitFor(() => false, 300);
            Assert.Equal(cx, Forms.Get<int>(main, "cx"));
            Forms.Click(pause);
            Assert.Same(Images.imgPause, pause.Image);
            Assert.True(Forms.WaitFor(() => Forms.Get<int>(main, "cx") < cx));
            // Back disposes the play form and shows the start form again.
            Forms.Click(Forms.Get<PictureBox>(main, "pictBack"));
            Assert.True(main.IsDisposed);
            Assert.True(start.Visible);
        }

        [Fact]
        public void OptionsSaveTheDifficultyWhichSetsTheSpeedAndIsReadAtTheNextStart()
        {
            frmStart start = Game.Start();
            // With no settings.xml, Options shows medium.
            Forms.Get<MenuItem>(start, "mnuOpt").PerformClick();
            frmOptions options = Forms.Open<frmOptions>();
            Assert.Equal("medium", Forms.Get<ComboBox>(options, "cmbDiff").Text);
            Forms.Get<ComboBox>(options, "cmbDiff").SelectedItem = "hard";
            Forms.Click(Forms.Get<PictureBox>(options, "pictOK"));
            Assert.False(options.Visible);
            // hard means speed 6. It is applied to the start form at once and written to
            // settings.xml.
            Assert.Equal(6d, start.myScrollingVelocity);
            Assert.Contains(">hard<", File.ReadAllText(Path.Combine(Game.Folder, "settings.xml")));
            start.Dispose();

            frmStart again = Game.Start(keepFiles: true);
            Assert.Equal(6d, again.myScrollingVelocity);
            frmMain main = Play.StartLevel(again);
            // The next start reads hard back: speed 6 scaled by RatioX, with the name shown on the
            // loading screen.
            Assert.Equal((int)(6 * again.RatioX + 0.5), Forms.Get<int>(main, "Velocity"));
            Assert.Equal("Difficulty: hard", Forms.Get<Label>(main, "lblLoadingDiff").Text);
        }

        [Fact]
        public void DifficultyNamesInSettingsMapToSpeedsAndAnUnknownOneKeepsTheDefault()
        {
            // Each pair is a name and the speed it should give. The unknown name silly gives 3,
            // and calx is read either way.
            foreach (var c in new[] { Tuple.Create("easy", 2d), Tuple.Create("expert", 8d), Tuple.Create("silly", 3d) })
            {
                File.WriteAllText(Path.Combine(Game.Folder, "settings.xml"),
                    "<Options><option1 name=\"difficulty\">" + c.Item1 + "</option1><option2 name=\"calx\">1.5</option2></Options>");
                using (frmStart start = Game.Start(keepFiles: true))
                {
                    Assert.Equal(c.Item2, start.myScrollingVelocity);
                    Assert.Equal(1.5, start.CalX);
                }
            }
        }

        [Fact]
        public void CalibrateSavesTheReadingAtRest()
        {
            frmStart start = Game.Start();
            Rectangle s = Screen.PrimaryScreen.Bounds;
            // The pointer three quarters across reads as a sideways tilt of about 4.9 on X and 0
            // on Y.
            Cursor.Position = new Point(s.Width * 3 / 4, s.Height / 2);
            Forms.Get<MenuItem>(start, "mnuCal").PerformClick();
            frmCalibrate cal = Forms.Open<frmCalibrate>();
            Forms.Click(Forms.Get<Button>(cal, "btnCalibrate"));
            // The countdown takes about five seconds, and 8 seconds leaves room for the form to
            // close itself.
            Assert.True(Forms.WaitFor(() => cal.IsDisposed, 8000));
            Assert.InRange(start.CalX, 4.8, 5.0);
            Assert.Equal(0, start.CalY, 1);
            start.Dispose();
            // A fresh start form must read the saved calibration back from settings.xml.
            using (frmStart again = Game.Start(keepFiles: true))
                Assert.InRange(again.CalX, 4.8, 5.0);
        }
    }
}
