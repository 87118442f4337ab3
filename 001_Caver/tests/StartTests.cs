using System.IO;
using System.Linq;
using System.Windows.Forms;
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
                Panel images = Game.Get<Panel>(start, "pnlImages");
                Assert.Equal(2, images.Controls.Count);
                Label title = Game.Get<Label>(start, "lblTitle");
                Label preview = Game.Get<Label>(start, "lblPreview");
                string first = title.Text;
                Assert.Contains("Description: ", preview.Text);
                Game.MouseDown(Game.Get<PictureBox>(start, "pictRight"));
                Assert.NotEqual(first, title.Text);
                Game.MouseDown(Game.Get<PictureBox>(start, "pictLeft"));
                Assert.Equal(first, title.Text);
                // Only Tunnel has a Thumb.png; the other level shows NoThumb.png. A thumbnail tap selects its level.
                PictureBox other = images.Controls.Cast<PictureBox>().Single(p => (string)p.Tag == "2");
                Game.Click(other);
                Assert.NotEqual(first, title.Text);
                Assert.Equal(new[] { "Narrows", "Tunnel" }, new[] { first, title.Text }.OrderBy(t => t));
            }
        }

        [Fact]
        public void TheMenuOpensOptionsCalibrateAndAbout()
        {
            using (frmStart start = Game.Start())
            {
                Game.Get<MenuItem>(start, "mnuOpt").PerformClick();
                Assert.True(Game.Open<frmOptions>().Visible);
                Game.Get<MenuItem>(start, "mnuCal").PerformClick();
                frmCalibrate cal = Game.Open<frmCalibrate>();
                Assert.True(cal.Visible);
                Game.Click(Game.Get<Button>(cal, "btnCancel"));
                Assert.True(cal.IsDisposed);
                Assert.Contains("Version " + start.myVersion, Game.MessageOf(() => Game.Get<MenuItem>(start, "mnuAbout").PerformClick()));
                Game.Open<frmOptions>().Dispose();
            }
        }
    }
}
