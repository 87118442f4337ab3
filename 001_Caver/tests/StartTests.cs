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
            }
        }
    }
}
