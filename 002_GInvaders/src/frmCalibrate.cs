/*
 * Form that records the g-sensor's resting reading as calibration offsets. The start form creates
 * it and must pass itself in through MyMother before the user presses Calibrate, because the
 * countdown and the Cancel menu both call back into that form. Pressing Calibrate swaps the
 * instruction panel for a countdown panel and starts a one-second timer. When the count reaches
 * zero, the sensor's G vector is copied into the start form's CalX, CalY and CalZ, all options are
 * written to settings.xml, and the start form is shown again. _fExitAppOnClose decides whether
 * closing the form ends the whole application.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Xml;
using Sensors;

namespace GInvaders
{
	/// <summary>
	/// Calibration Logic
	/// </summary>
	public class frmCalibrate : System.Windows.Forms.Form
	{
        private System.Windows.Forms.MainMenu mainMenu1;
        private System.Windows.Forms.Panel pnlStart;
        private System.Windows.Forms.Button btnCalibrate;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel pnlCal;
        private System.Windows.Forms.Label lblCd;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Timer tmrCal;
        private System.Windows.Forms.MenuItem mnuCancel;
        /// <summary>
        /// Start form that receives the calibration values and is shown again when this form is
        /// done; it stays null until MyMother is called.
        /// </summary>
        private frmStart StartMother;
		
        //get desired resolution settings
        [DllImport("Coredll")]
        private static extern int GetDeviceCaps(IntPtr hdc, int nIndex);
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// clean up
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

        /// <summary>
        /// Places both panels at the same spot with pnlCal hidden, so flipping their Visible flags
        /// swaps the instruction screen for the countdown. tmrCal ticks every 1000 ms but stays
        /// disabled until btnCalibrate_Click.
        /// </summary>
        private void InitializeComponent()
        {
            this.mainMenu1 = new System.Windows.Forms.MainMenu();
            this.mnuCancel = new System.Windows.Forms.MenuItem();
            this.pnlStart = new System.Windows.Forms.Panel();
            this.btnCalibrate = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.pnlCal = new System.Windows.Forms.Panel();
            this.lblCd = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.tmrCal = new System.Windows.Forms.Timer();
            this.pnlStart.SuspendLayout();
            this.pnlCal.SuspendLayout();
            this.SuspendLayout();
            // 
            // mainMenu1
            // 
            this.mainMenu1.MenuItems.Add(this.mnuCancel);
            // 
            // mnuCancel
            // 
            this.mnuCancel.Text = "Cancel";
            this.mnuCancel.Click += new System.EventHandler(this.mnuCancel_Click);
            // 
            // pnlStart
            // 
            this.pnlStart.Controls.Add(this.btnCalibrate);
            this.pnlStart.Controls.Add(this.label1);
            this.pnlStart.Location = new System.Drawing.Point(0, 0);
            this.pnlStart.Name = "pnlStart";
            this.pnlStart.Size = new System.Drawing.Size(239, 293);
            // 
            // btnCalibrate
            // 
            this.btnCalibrate.Location = new System.Drawing.Point(45, 154);
            this.btnCalibrate.Name = "btnCalibrate";
            this.btnCalibrate.Size = new System.Drawing.Size(151, 40);
            this.btnCalibrate.TabIndex = 3;
            this.btnCalibrate.Text = "Calibrate";
            this.btnCalibrate.Click += new System.EventHandler(this.btnCalibrate_Click);
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold);
            this.label1.Location = new System.Drawing.Point(15, 99);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(208, 31);
            this.label1.Text = "Lay the phone on a flat ground and press \"calibrate\"!";
            // 
            // pnlCal
            // 
            this.pnlCal.Controls.Add(this.lblCd);
            this.pnlCal.Controls.Add(this.label2);
            this.pnlCal.Location = new System.Drawing.Point(0, 0);
            this.pnlCal.Name = "pnlCal";
            this.pnlCal.Size = new System.Drawing.Size(238, 293);
            this.pnlCal.Visible = false;
            // 
            // lblCd
            // 
            this.lblCd.Font = new System.Drawing.Font("Tahoma", 36F, System.Drawing.FontStyle.Bold);
            this.lblCd.Location = new System.Drawing.Point(87, 93);
            this.lblCd.Name = "lblCd";
            this.lblCd.Size = new System.Drawing.Size(66, 69);
            this.lblCd.Text = "5";
            this.lblCd.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(14, 43);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(174, 22);
            this.label2.Text = "Calibrating...";
            // 
            // tmrCal
            // 
            this.tmrCal.Interval = 1000;
            this.tmrCal.Tick += new System.EventHandler(this.tmrCal_Tick);
            // 
            // frmCalibrate
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(240, 294);
            this.Controls.Add(this.pnlStart);
            this.Controls.Add(this.pnlCal);
            this.Location = new System.Drawing.Point(0, 0);
            this.Menu = this.mainMenu1;
            this.Name = "frmCalibrate";
            this.Text = "G-Invaders - Calibrate";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Closed += new System.EventHandler(this.frmCalibrate_Closed);
            this.pnlStart.ResumeLayout(false);
            this.pnlCal.ResumeLayout(false);
            this.ResumeLayout(false);
        }
		
		#region public static string StartupPath
		/// <summary>
		/// Directory of the assembly that calls this getter; SaveOptions writes settings.xml there.
		/// </summary>
		public static string StartupPath
		{
			get
			{
				return System.IO.Path.GetDirectoryName(Assembly.GetCallingAssembly().Location);
			}
		}
		#endregion
        #region (const)/type declarations

		#endregion
		#region public fields
		/// <summary>
		/// Stays true unless calibration finishes or is cancelled, so any other way of closing the
		/// form makes frmCalibrate_Closed call Application.Exit.
		/// </summary>
		public bool _fExitAppOnClose = true; //exit app on calibrating form close
		#endregion
		#region private fields
		/// <summary>
		/// Seconds left before the sensor is read. lblCd starts at "5" and each tick shows the
		/// decremented value, so the reading happens on the fifth tick, about five seconds after
		/// Calibrate is pressed.
		/// </summary>
		private int Countdown = 5;
		//Neues Sensorobjekt erstellen
		private IGSensor mySensor = GSensorFactory.CreateGSensor();
		#endregion
		#region constructor
		public frmCalibrate()
		{
			InitializeComponent();
		}
		#endregion
		#region private functions
		#region methods
		private void myTimer_Tick(object sender, System.EventArgs e)
		{
			this.Invalidate();
		}
		//cd for calibrating
		private void tmrCal_Tick(object sender, System.EventArgs e)
		{
			// The label is updated before the check, so it shows 0 at the moment of calibration.
			this.Countdown--;
			lblCd.Text = Convert.ToString(Countdown);
			if(Countdown <= 0)
			{
				//calibrate
				GVector myVector = mySensor.GetGVector();
				// The offsets are stored in the start form's public fields, and SaveOptions reads
				// them back from there.
				this.StartMother.CalX = myVector.X;
				this.StartMother.CalY = myVector.Y;
				this.StartMother.CalZ = myVector.Z;
				//prepare
				tmrCal.Enabled = false;
				//save
				SaveOptions();
				MessageBox.Show("Calibrating done. Settings saved!");
				// Cleared before Close so that frmCalibrate_Closed does not exit the application.
				this._fExitAppOnClose = false;
				StartMother.Show();
				this.Close();
			}
		}
		#endregion
        #endregion

        #region public functions
		#region methods
        /// <summary>
        /// remember mom form
        /// </summary>
        /// <param name="frm"></param>
        public void MyMother(frmStart frm)
        {
            // Must be called before the form is used, because tmrCal_Tick, SaveOptions and
            // mnuCancel_Click all dereference StartMother.
            StartMother = frm;
        }
        private void btnCalibrate_Click(object sender, EventArgs e)
        {
            this.pnlCal.Visible = true;
            this.pnlStart.Visible = false;
            //start the calibrating countdown
            tmrCal.Enabled = true;
        }
		#endregion
		#endregion
        #region private struct
        private struct Vector2D
        {
            public double X;
            public double Y;

            public Vector2D(double x, double y)
            {
                this.X = x;
                this.Y = y;
            }

            public override string ToString()
            {
                return string.Format("X={0} Y={1}", X, Y);
            }
        }
        #endregion

        private void frmCalibrate_Closed(object sender, EventArgs e)
        {
            // Closed also fires for the closes made by the tick and Cancel handlers, which is why
            // those handlers clear the flag first.
            if (this._fExitAppOnClose)
            {
                //exit program!
                Application.Exit();
            }
        }

        private void SaveOptions()
        {
            // Rebuilds the settings document from scratch with an Options root and six option
            // elements, each tagged with a name attribute; frmStart.LoadOptions matches entries by
            // that attribute, not by element name.
            XmlDocument xSettings = new XmlDocument();
            XmlNode xRoot = xSettings.CreateElement("Options");
            xSettings.AppendChild(xRoot);

            // Speichern
            String _sSetting;
            // AlienShield values 1 to 4 map to easy, medium, hard and expert, the same names
            // LoadOptions turns back into numbers; any other value is saved as medium.
            switch (Settings.AlienShield)
            {
                case 1:
                    _sSetting = "easy";
                    break;
                case 2:
                    _sSetting = "medium";
                    break;
                case 3:
                    _sSetting = "hard";
                    break;
                case 4:
                    _sSetting = "expert";
                    break;
                default:
                    _sSetting = "medium";
                    break;
            }
            xRoot.AppendChild(xSettings.CreateElement("option1")).InnerText = _sSetting;
            // SelectSingleNode finds the element just appended by its tag, so each optionN tag
            // must stay unique.
            xRoot.SelectSingleNode("option1").Attributes.Append(xSettings.CreateAttribute("name")).InnerText = "difficulty";
            xRoot.AppendChild(xSettings.CreateElement("option2")).InnerText = Convert.ToString(this.StartMother.CalX);
            xRoot.SelectSingleNode("option2").Attributes.Append(xSettings.CreateAttribute("name")).InnerText = "calx";
            xRoot.AppendChild(xSettings.CreateElement("option3")).InnerText = Convert.ToString(this.StartMother.CalY);
            xRoot.SelectSingleNode("option3").Attributes.Append(xSettings.CreateAttribute("name")).InnerText = "caly";
            xRoot.AppendChild(xSettings.CreateElement("option4")).InnerText = Convert.ToString(this.StartMother.CalZ);
            xRoot.SelectSingleNode("option4").Attributes.Append(xSettings.CreateAttribute("name")).InnerText = "calz";
            // Sound is stored as "on" or "off", and LoadOptions treats any text other than "on" as
            // off.
            _sSetting = "off";
            if (Settings.PlaySound == true)
            {
                _sSetting = "on";
            }
            xRoot.AppendChild(xSettings.CreateElement("option5")).InnerText = _sSetting;
            xRoot.SelectSingleNode("option5").Attributes.Append(xSettings.CreateAttribute("name")).InnerText = "sound";
            _sSetting = Settings.FireMode.ToString();
            xRoot.AppendChild(xSettings.CreateElement("option6")).InnerText = _sSetting;
            xRoot.SelectSingleNode("option6").Attributes.Append(xSettings.CreateAttribute("name")).InnerText = "firemode";
            
            // The whole file is overwritten, so every option is saved from the current Settings
            // values and not only the calibration.
            xSettings.Save(StartupPath + "/settings.xml");
        }

        private void mnuCancel_Click(object sender, EventArgs e)
        {
            // Disabling the timer first stops any further tick from calibrating after Cancel.
            this.tmrCal.Enabled = false;
            this._fExitAppOnClose = false;
            this.StartMother.Show();
            this.Close();
        }
	}
}
