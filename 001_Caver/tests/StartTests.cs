/*
 * Checks the start screen without playing a round. Both levels appear as thumbnails, the arrows
 * and a thumbnail tap switch the selected level, and the menu opens Options, Calibrate and About.
 * Each test disposes its start form through a using block.
 */
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Games.Tests;
using Xunit;

namespace Caver.Tests
{
    public class StartTests
    {
        [Fact]
        public void StartScreenShowsBothLevelsAndTheArrowsChangeTheLevel()
        {
            using (frmStart start = Game.Start())
            {
                Panel images = Forms.Get<Panel>(start, "pnlImages");
                // There are two thumbnails, one for each level.
                Assert.Equal(2, images.Controls.Count);
                Label title = Forms.Get<Label>(start, "lblTitle");
                Label preview = Forms.Get<Label>(start, "lblPreview");
                string first = title.Text;
                Assert.Contains("Description: ", preview.Text);
                Forms.MouseDown(Forms.Get<PictureBox>(start, "pictRight"));
                Assert.NotEqual(first, title.Text);
                Forms.MouseDown(Forms.Get<PictureBox>(start, "pictLeft"));
                // Right followed by left returns to the first level, so each arrow undoes the
                // other.
                Assert.Equal(first, title.Text);
                // Only Tunnel has a Thumb.png; the other level shows NoThumb.png. A thumbnail tap selects its level.
                PictureBox other = images.Controls.Cast<PictureBox>().Single(p => (string)p.Tag == "2");
                Forms.Click(other);
                Assert.NotEqual(first, title.Text);
                Assert.Equal(new[] { "Narrows", "Tunnel" }, new[] { first, title.Text }.OrderBy(t => t));
            }
        }

        [Fact]
        public void TheMenuOpensOptionsCalibrateAndAbout()
        {
            using (frmStart start = Game.Start())
            {
                Forms.Get<MenuItem>(start, "mnuOpt").PerformClick();
                Assert.True(Forms.Open<frmOptions>().Visible);
                Forms.Get<MenuItem>(start, "mnuCal").PerformClick();
                frmCalibrate cal = Forms.Open<frmCalibrate>();
                Assert.True(cal.Visible);
                Forms.Click(Forms.Get<Button>(cal, "btnCancel"));
                Assert.True(cal.IsDisposed);
                // MessageOf reads the texts of the About dialog and closes it, and those texts
                // must include the version.
                Assert.Contains("Version " + start.myVersion, Forms.MessageOf(() => Forms.Get<MenuItem>(start, "mnuAbout").PerformClick()));
                // The Options form opened above is still open, so it is disposed here.
                Forms.Open<frmOptions>().Dispose();
            }
        }
    }
}
