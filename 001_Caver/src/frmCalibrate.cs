/*
 * Runs calibration in two panels that share the whole client area. Calibrate hides the start
 * panel, shows the countdown panel and starts a one-second timer. When the countdown reaches zero,
 * one sensor reading goes into the start form's CalX, CalY and CalZ, a frmOptions that is never
 * shown saves the settings, and the start form is shown again as this form closes. MyMother must
 * run before either button is pressed, because the tick and BackToStart both use StartMother.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Sensors;

namespace Caver
{
    /// <summary>
    /// Calibration: the phone lies at rest while a countdown runs, then the tilt sensor's reading is
    /// stored in frmStart's CalX, CalY and CalZ, which play subtracts, and settings.xml is saved.
    /// </summary>
    public class frmCalibrate : Form
    {
        /// <summary>
        /// Set only by MyMother; it is null until then.
        /// </summary>
        private frmStart StartMother;
        /// <summary>
        /// Created with the form and released in Dispose, which checks for null first.
        /// </summary>
        private IGSensor mySensor = GSensorFactory.CreateGSensor();
        /// <summary>
        /// Seconds left on screen. It starts at 5 and is never reset, so each form runs the
        /// countdown once.
        /// </summary>
        private int Countdown = 5;

        private Panel pnlStart = new Panel();
        private Label lblHint = new Label();
        private Button btnCalibrate = new Button();
        private Button btnCancel = new Button();
        private Panel pnlCal = new Panel();
        private Label lblCalibrating = new Label();
        private Label lblCd = new Label();
        private Timer tmrCal = new Timer();

        public frmCalibrate()
        {
            this.Text = "Caver - Calibrate";
            this.BackColor = Color.Black;
            this.ForeColor = Color.White;
            this.ClientSize = new Size(240, 320);
            this.WindowState = FormWindowState.Maximized;

            // This panel and pnlCal both cover the full 240x320 area, and only one is visible at a
            // time.
            pnlStart.Bounds = new Rectangle(0, 0, 240, 320);
            lblHint.Bounds = new Rectangle(15, 99, 210, 40);
            lblHint.Text = "Lay the phone on a flat ground and press \"Calibrate\"!";
            btnCalibrate.Bounds = new Rectangle(45, 154, 150, 40);
            btnCalibrate.Text = "Calibrate";
            btnCalibrate.BackColor = SystemColors.Control;
            btnCalibrate.ForeColor = Color.Black;
            btnCalibrate.Click += new EventHandler(btnCalibrate_Click);
            btnCancel.Bounds = new Rectangle(45, 210, 150, 30);
            btnCancel.Text = "Cancel";
            btnCancel.BackColor = SystemColors.Control;
            btnCancel.ForeColor = Color.Black;
            btnCancel.Click += new EventHandler(btnCancel_Click);
            pnlStart.Controls.AddRange(new Control[] { lblHint, btnCalibrate, btnCancel });

            pnlCal.Bounds = new Rectangle(0, 0, 240, 320);
            pnlCal.Visible = false;
            lblCalibrating.Bounds = new Rectangle(15, 43, 200, 22);
            lblCalibrating.Text = "Calibrating...";
            lblCd.Bounds = new Rectangle(70, 93, 100, 70);
            lblCd.Font = new Font(FontFamily.GenericSansSerif, 36f, FontStyle.Bold);
            lblCd.TextAlign = ContentAlignment.TopCenter;
            lblCd.Text = Convert.ToString(Countdown);
            pnlCal.Controls.AddRange(new Control[] { lblCalibrating, lblCd });

            this.Controls.Add(pnlStart);
            this.Controls.Add(pnlCal);

            // One tick per second. Starting from 5, the reading is taken on the fifth tick, about
            // five seconds after the click.
            tmrCal.Interval = 1000;
            tmrCal.Tick += new EventHandler(tmrCal_Tick);
        }

        public void MyMother(frmStart frm)
        {
            StartMother = frm;
            Functions.ResizeAll(this, StartMother.FRatioX, StartMother.FRatioY);
        }

        private void btnCalibrate_Click(object sender, EventArgs e)
        {
            pnlStart.Visible = false;
            pnlCal.Visible = true;
            tmrCal.Enabled = true;
        }

        private void tmrCal_Tick(object sender, EventArgs e)
        {
            // The count drops before it is shown. The first tick shows 4, and the fifth tick shows
            // 0 and falls through to read the sensor.
            Countdown--;
            lblCd.Text = Convert.ToString(Countdown);
            if (Countdown > 0) return;

            // Without stopping here, the next tick would push Countdown below zero and take a
            // second reading.
            tmrCal.Enabled = false;
            GVector myVector = mySensor.GetGVector();
            StartMother.CalX = myVector.X;
            StartMother.CalY = myVector.Y;
            StartMother.CalZ = myVector.Z;
            // frmOptions writes settings.xml: the difficulty it shows for the current speed, and
            // the calibration just read.
            using (frmOptions opt = new frmOptions())
            {
                // The options form gets the start form, so SaveOptions can see its speed and the
                // new calibration. The using block disposes that form as soon as it has saved.
                opt.MyMother(StartMother);
                opt.SaveOptions();
            }
            BackToStart();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Disabling a timer that never started does nothing, so Cancel is safe to press at any
            // point.
            tmrCal.Enabled = false;
            BackToStart();
        }

        /// <summary>
        /// The start form is shown before this form closes, so a form stays on screen throughout.
        /// </summary>
        private void BackToStart()
        {
            StartMother.Show();
            Close();
        }

        /// <summary>
        /// The timer and sensor are released together with the form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                tmrCal.Dispose();
                if (mySensor != null) mySensor.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
