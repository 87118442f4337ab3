using System.Windows.Forms;

namespace Caver
{
    public static class Functions
    {
        /// <summary>
        /// Scales a form laid out for 240x320, and all its child controls, by fx and fy: a
        /// 480x640 screen gives 2 and 2.
        /// </summary>
        public static void ResizeAll(Control ctrl, double fx, double fy)
        {
            if (ctrl is Form)
            {
                Form frm = (Form)ctrl;
                frm.ClientSize = new System.Drawing.Size((int)(frm.ClientSize.Width * fx + 0.5), (int)(frm.ClientSize.Height * fy + 0.5));
            }
            foreach (Control child in ctrl.Controls)
            {
                child.Left = (int)(child.Left * fx + 0.5);
                child.Top = (int)(child.Top * fy + 0.5);
                child.Width = (int)(child.Width * fx + 0.5);
                child.Height = (int)(child.Height * fy + 0.5);
                ResizeAll(child, fx, fy);
            }
        }
    }
}
