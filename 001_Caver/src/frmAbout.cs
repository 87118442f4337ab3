/*
 * Shows the game's title and, once MyMother has run, its version line, laid out for a 240x320
 * screen and then scaled by the start form's ratios. The form is a fixed dialog on black, and
 * tapping the back image at the bottom closes it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Caver
{
    /// <summary>
    /// The about box: the game's name and version, and a way back.
    /// </summary>
    public class frmAbout : Form
    {
        private Label lblTitle = new Label();
        private Label lblVersion = new Label();
        private PictureBox pictBack = new PictureBox();

        public frmAbout()
        {
            this.Text = "Caver - About";
            this.BackColor = Color.Black;
            this.ForeColor = Color.White;
            this.ClientSize = new Size(240, 320);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;

            lblTitle.Bounds = new Rectangle(20, 80, 200, 40);
            lblTitle.Font = new Font(FontFamily.GenericSansSerif, 20f, FontStyle.Bold);
            lblTitle.TextAlign = ContentAlignment.MiddleCenter;
            lblTitle.Text = "Caver";
            lblVersion.Bounds = new Rectangle(20, 130, 200, 40);
            lblVersion.TextAlign = ContentAlignment.MiddleCenter;
            // The back image takes the left half of the bottom edge in the 240x320 layout: 294 +
            // 26 = 320, and it stretches whatever image Images.imgBack holds at construction.
            pictBack.Bounds = new Rectangle(0, 294, 120, 26);
            pictBack.SizeMode = PictureBoxSizeMode.StretchImage;
            pictBack.Image = Images.imgBack;
            pictBack.Click += new EventHandler(pictBack_Click);
            this.Controls.AddRange(new Control[] { lblTitle, lblVersion, pictBack });
        }

        /// <summary>
        /// Call after construction and before showing. It fills the version label, which is empty
        /// until then, and scales the form and every child once by FRatioX and FRatioY, so a second
        /// call would scale the layout again.
        /// </summary>
        public void MyMother(frmStart frm)
        {
            lblVersion.Text = "Version " + frm.myVersion;
            Functions.ResizeAll(this, frm.FRatioX, frm.FRatioY);
        }

        private void pictBack_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
