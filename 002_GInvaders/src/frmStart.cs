/*
 * Main menu form that loads saved options, prepares shared sounds and the explosion bitmap, and
 * opens the game, options and calibration forms. Its constructor reads settings.xml into the
 * global Settings and into the public CalX, CalY and CalZ fields, which frmCalibrate later
 * overwrites and saves. New Game and Load Game both fill the global Variables state, then open a
 * frmMain that receives this form through MyMother while this form hides. NextGalaxy repeats that
 * step for each following galaxy. LoadGame decrypts savegame.dat, checks its "SaveGame" header and
 * copies its semicolon-separated fields into Variables and Settings.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Reflection;
using System.Xml;
using System.IO;
using Microsoft.WindowsCE.Forms;

namespace GInvaders
{
	/// <summary>
	/// Start Menue
	/// </summary>
	public class frmStart : System.Windows.Forms.Form
	{
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Button btnStart;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblVersion;
        private System.Windows.Forms.Button btnLoadGame;
        private System.Windows.Forms.Button btnOptions;
        private System.Windows.Forms.Button btnCalibrate;
        private System.Windows.Forms.Button btnExit;
        private System.Windows.Forms.LinkLabel lblUrl;
		#region public fields
		/// <summary>
		/// Calibration offsets of the g-sensor; they stay 0 until LoadOptions finds calx, caly or
		/// calz entries or frmCalibrate sets them.
		/// </summary>
		public double CalX;
		public double CalY;
		public double CalZ;
		#endregion
    #region public functions
        #region public static string StartupPath
        /// <summary>
        /// Directory of the assembly calling this getter; settings.xml and savegame.dat are looked
        /// up there.
        /// </summary>
        public static string StartupPath
        {
            get
            {
                return System.IO.Path.GetDirectoryName(Assembly.GetCallingAssembly().Location);
            }
        }
        #endregion
		#region constructor
		public frmStart()
		{
			// LoadOptions runs as soon as the controls exist, so difficulty, sound and fire mode
			// are set before any game form can be started from this menu.
			InitializeComponent();		
			LoadOptions();
			this.lblVersion.Text = "Version " + Settings.Version;
			if(Settings.Debug)
            {
				this.lblVersion.Text += " - debug mode";
			}
			//Sounds
			Variables.explodeSound = new Sound(Settings.SoundResourceLoc + Settings.DestroyedSound);
			// The sound objects and the explosion bitmap are stored once in the global Variables
			// when the menu is built.
			Variables.fireSound = new Sound(Settings.SoundResourceLoc + Settings.ShotSound);
			Variables.fireAlienSound = new Sound(Settings.SoundResourceLoc + Settings.AlienShotSound);
			Variables.explosionBitmap = getBitmapResource(Settings.ExplosionImageFilename);
		}
        #region private functions
        #region methods
        /// <summary>
        /// get bitmaps from imbedded resources
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        private System.Drawing.Bitmap getBitmapResource(string name)
        {
            // The resource name is Settings.ImageResourceLoc followed by name.
            // GetManifestResourceStream returns null for an unknown name, and the Bitmap
            // constructor then throws.
            Assembly a = System.Reflection.Assembly.GetExecutingAssembly();
            string sInput = Settings.ImageResourceLoc + name;
            System.IO.Stream s;
            s = a.GetManifestResourceStream(sInput);
            System.Drawing.Bitmap b = new Bitmap(s);
            return b;
        }
        #endregion
        #endregion
        #region methods
        /// <summary>
        /// start the game
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnStart_Click(object sender, EventArgs e)
        {
            // Reset clears the previous run's state before the first galaxy opens.
            Variables.Reset();
            NextGalaxy();
        }
        #region NextGalaxy
        /// <summary>
        /// open a new game window
        /// </summary>
        public void NextGalaxy()
        {
            // GalaxyFreed and its counter are set before the game form is built, so the new
            // frmMain starts from these values.
            Variables.GalaxyFreed = false; //Reset laser gun :-)
            Variables.GalaxyFreedi = 60;
            
            // The game form gets this menu through MyMother, and the menu is hidden rather than
            // closed, so it stays available for the game form to call NextGalaxy or CloseMain on.
            frmMain frmGame = new frmMain();
            frmGame.MyMother(this);
            frmGame.Show();
            this.Hide();
        }
        /// <summary>
        /// next level!
        /// </summary>
        /// <param name="frmFinished"></param>
		public void NextGalaxy(frmMain frmFinished)
		{
            Variables.GalaxyFreed = false; //Reset laser gun :-)
            Variables.GalaxyFreedi = 60;

            // The finished game form is closed before its successor is created.
            frmFinished.Close();
            frmMain frmGame = new frmMain();
            frmGame.MyMother(this);
            frmGame.Show();
            this.Hide();
        }
        /// <summary>
        /// the user died :-(
        /// </summary>
        /// <param name="frmFinished"></param>
		public void CloseMain(frmMain frmFinished)
		{
			// Only the game form is closed here; this form is neither shown nor closed by this
			// method.
			frmFinished.Close();
		}
        #endregion
        /// <summary>
        /// load app configuration from xml
        /// </summary>
        void LoadOptions()
        {
            // medium is the fallback when the file is missing or has no difficulty entry.
            string tmpDifficulty = "medium";
            //read options from xml
            if (File.Exists(StartupPath + "/settings.xml"))
            {
                XmlDocument doc = new XmlDocument();
                doc.Load(StartupPath + "/settings.xml");
                XmlElement root = doc.DocumentElement;
                // Entries are matched by their name attribute, and names that are not recognised
                // are ignored. Every child needs that attribute, because a missing one makes
                // Attributes["name"] null and reading InnerText then throws.
                foreach (XmlNode item in root.ChildNodes)
                {
                    if (item.Attributes["name"].InnerText == "difficulty")
                    {
                        tmpDifficulty = item.InnerText;
                    }
                    if (item.Attributes["name"].InnerText == "calx")
                    {
                        // Entries that are absent leave the offsets at their current value, which
                        // is 0 on a fresh form.
                        this.CalX = Convert.ToDouble(item.InnerText);
                    }
                    if (item.Attributes["name"].InnerText == "caly")
                    {
                        this.CalY = Convert.ToDouble(item.InnerText);
                    }
                    if (item.Attributes["name"].InnerText == "calz")
                    {
                        this.CalZ = Convert.ToDouble(item.InnerText);
                    }
                    if (item.Attributes["name"].InnerText == "sound")
                    {
                        // Only the exact text "on" enables sound.
                        if (item.InnerText == "on")
                        {
                            Settings.PlaySound = true;
                        }
                        else
                        {
                            Settings.PlaySound = false;
                        }
                    }
                    if (item.Attributes["name"].InnerText == "firemode")
                    {
                        // Text that is not a number makes Convert.ToInt32 throw a FormatException.
                        Settings.FireMode = Convert.ToInt32(item.InnerText);
                    }
                }
            }
            //setting globals
            if (tmpDifficulty == "easy")
            {
                // Difficulty sets both the alien shield factor and the shot limit: easy 1/12,
                // medium 2/10, hard 3/7, expert 4/5. A value that is not recognised matches none
                // of these checks and leaves both Settings unchanged.
                Settings.AlienShield = 1;
                Settings.MaxShots = 12;
            }
            if (tmpDifficulty == "medium")
            {
                Settings.AlienShield = 2;
                Settings.MaxShots = 10;
            }
            if (tmpDifficulty == "hard")
            {
                Settings.AlienShield = 3;
                Settings.MaxShots = 7;
            }
            if (tmpDifficulty == "expert")
            {
                Settings.AlienShield = 4;
                Settings.MaxShots = 5;
            }
        }
        /// <summary>
        /// load the saved game into the variables
        /// </summary>
        /// <returns></returns>
        private int LoadGame()
        {
            //read file
            if (!File.Exists(StartupPath + "/savegame.dat"))
            return -1; //no save game exists
            TextReader reader;
			// The file is read whole and then decrypted with Crypto.decrypt3des using
			// Settings.SaveKeySeed.
			reader = new StreamReader(StartupPath + "/savegame.dat");
			string dataFile = reader.ReadToEnd();
			reader.Close();
            dataFile = Crypto.decrypt3des(dataFile, Settings.SaveKeySeed);
			// The length test keeps Substring from throwing on text shorter than the
			// eight-character "SaveGame" header.
			if(dataFile.Length < 8 || dataFile.Substring(0,8) != "SaveGame")
				return -2; //invalid save

            //handle strings
			string[] data = new string[255];
			// Fields are separated by ';'. Indexes 2 to 16 are read below, so a valid save has at
			// least 17 fields; indexes 0 and 1 are not read after the header check.
			data = dataFile.Split(';');
			
            //reset
            Variables.Reset();
			
            //set variables
            Variables.GalaxyFreed = false; //Reset laser gun :-)
            // As in NextGalaxy, the laser state starts fresh. Reset runs first so that it cannot
            // wipe the loaded values, and anything the save does not set keeps the value Reset
            // gave it.
            Variables.GalaxyFreedi = 60;

            // Only "yellow", "lime" and "red" set a colour; any other text keeps the colour left
            // by Reset.
            if(data[2] == "yellow") Variables.WeaponColor = new SolidBrush(Color.Yellow);
            if(data[2] == "lime") Variables.WeaponColor = new SolidBrush(Color.Lime);
            if(data[2] == "red") Variables.WeaponColor = new SolidBrush(Color.Red);
            Variables.WeaponDamage = System.Convert.ToInt32(data[3]);
            // Weapon codes 1 to 5 map to ShipWeaponTypes a1 to a5; any other code leaves
            // WeaponType as Reset set it.
            switch(System.Convert.ToInt32(data[4]))
            {
                case 1:
                    Variables.WeaponType = ShipWeaponTypes.a1;
                    break;
                case 2:
                    Variables.WeaponType = ShipWeaponTypes.a2;
                    break;
                case 3:
                    Variables.WeaponType = ShipWeaponTypes.a3;
                    break;
                case 4:
                    Variables.WeaponType = ShipWeaponTypes.a4;
                    break;
                case 5:
                    Variables.WeaponType = ShipWeaponTypes.a5;
                    break;
            }
            Variables.ShipHitCount = System.Convert.ToInt32(data[5]);
            Variables.ShipLives = System.Convert.ToInt32(data[6]);
            Variables.CurrentGalaxy = System.Convert.ToInt32(data[7]);
            Variables.Score = System.Convert.ToInt32(data[8]);
            // The saved level number is reduced by one, so a saved 3 sets CurrentLevel to 2.
            Variables.CurrentLevel = System.Convert.ToInt32(data[9]) - 1;
            Variables.Bombs = System.Convert.ToInt32(data[10]);
            // In the bonus list, "0" means none. Otherwise the values are comma-separated, empty
            // entries are skipped and only positive numbers are added, so "5,,12,0" adds 5 and 12.
            if(data[11] != "0")
			{
				string[] bdata = new string[255];
				bdata = data[11].Split(',');
				foreach(string wert in bdata)
				{
					if(wert.Length > 0)
						if(System.Convert.ToInt32(wert) > 0)
							Variables.BombsBonus.Add(System.Convert.ToInt32(wert));
				}
			}
            Variables.ShieldCount = System.Convert.ToInt32(data[12]);
            Variables.WeaponCount = System.Convert.ToInt32(data[13]);
            Variables.IsHelperShip = false;
			// Only the exact lowercase text "true" turns the helper ship on.
			if(data[14] == "true") Variables.IsHelperShip = true;
            // The saved shot limit and shield factor replace the difficulty that LoadOptions
            // applied at start-up.
            Settings.MaxShots = System.Convert.ToInt32(data[15]);
            Settings.AlienShield = System.Convert.ToInt32(data[16]);
            // 1 signals success to btnLoadGame_Click.
            return 1;
        }
        /// <summary>
        /// load game (user triggered)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnLoadGame_Click(object sender, EventArgs e)
        {
            //call loadbgame
            switch (this.LoadGame())
            {
                // Each return code of LoadGame gets its own outcome. Only 1 opens a game form,
                // built as in NextGalaxy but without resetting Variables, which LoadGame has
                // already filled.
                case -1:
                    MessageBox.Show("Couldn't find save game!");
                    break;
                case -2:
                    MessageBox.Show("Invalid save game!");
                    break;
                case 1:
                    frmMain frmGame = new frmMain();
                    //set mod form
                    frmGame.MyMother(this);
                    frmGame.Show();
                    this.Hide();
                    break;
                default:
                    break;
            }
        }
        /// <summary>
        /// Options
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnOptions_Click(object sender, EventArgs e)
        {
            // A new options form is created on each click, and the menu is not hidden here.
            frmOptions frmOptions = new frmOptions();
            frmOptions.MyMother(this);
            frmOptions.Activate();
            frmOptions.Visible = true;
        }
        /// <summary>
        /// Calibrate g-sensor
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnCalibrate_Click(object sender, EventArgs e)
        {
            // frmCalibrate shows this form again when it finishes or is cancelled; closing it any
            // other way exits the application.
            frmCalibrate frmCalibrate = new frmCalibrate();
            frmCalibrate.MyMother(this);
            frmCalibrate.Activate();
            frmCalibrate.Visible = true;
        }
        /// <summary>
        /// exit application
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnExit_Click(object sender, EventArgs e)
        {
            Application.Exit();
        }
		/// <summary>
		/// link...
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void lblUrl_Click(object sender, System.EventArgs e)
		{
			// Opens the link's web page with the system's default handler.
			System.Diagnostics.ProcessStartInfo psi = new System.Diagnostics.ProcessStartInfo();
            psi.UseShellExecute = true;
            psi.FileName = "http://www.spacegames.example/?s=donations";
            // Mono's shell execute finds no opener for a page; the desktop's own opener is asked.
            if (Environment.OSVersion.Platform == PlatformID.Unix)
            {
                // Without shell execute, xdg-open is started directly and the address moves into
                // Arguments.
                psi.UseShellExecute = false;
                psi.Arguments = psi.FileName;
                psi.FileName = "xdg-open";
            }
            System.Diagnostics.Process.Start(psi);	
        }
        #endregion
        #endregion
		#region component designer generated code
        #region Dispose
        /// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components is disposed only when Dispose is called with disposing set to true, not
			// on the finalizer path.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
        }
        #endregion

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnStart = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.lblVersion = new System.Windows.Forms.Label();
            this.btnLoadGame = new System.Windows.Forms.Button();
            this.btnOptions = new System.Windows.Forms.Button();
            this.btnCalibrate = new System.Windows.Forms.Button();
            this.btnExit = new System.Windows.Forms.Button();
            this.lblUrl = new System.Windows.Forms.LinkLabel();
            this.SuspendLayout();
            // 
            // btnStart
            // 
            this.btnStart.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(0)),((System.Byte)(0)),((System.Byte)(16)));
            this.btnStart.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(247)),((System.Byte)(247)),((System.Byte)(247)));
            this.btnStart.Location = new System.Drawing.Point(57, 93);
            this.btnStart.Name = "btnStart";
            this.btnStart.Size = new System.Drawing.Size(120, 36);
            this.btnStart.TabIndex = 0;
            this.btnStart.Text = "New Game";
            this.btnStart.Click += new System.EventHandler(this.btnStart_Click);
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("Tahoma", 24F, System.Drawing.FontStyle.Bold);
            this.label1.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(128)),((System.Byte)(192)),((System.Byte)(255)));
            this.label1.Location = new System.Drawing.Point(0, 27);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(239, 38);
            this.label1.Text = "G-Invaders";
            this.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // lblVersion
            // 
            this.lblVersion.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(192)),((System.Byte)(255)),((System.Byte)(255)));
            this.lblVersion.Location = new System.Drawing.Point(29, 64);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new System.Drawing.Size(195, 15);
            this.lblVersion.Text = "Version 0.2";
            // 
            // btnLoadGame
            // 
            this.btnLoadGame.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(0)),((System.Byte)(0)),((System.Byte)(16)));
            this.btnLoadGame.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(247)),((System.Byte)(247)),((System.Byte)(247)));
            this.btnLoadGame.Location = new System.Drawing.Point(57, 135);
            this.btnLoadGame.Name = "btnLoadGame";
            this.btnLoadGame.Size = new System.Drawing.Size(120, 35);
            this.btnLoadGame.TabIndex = 2;
            this.btnLoadGame.Text = "Load Game";
            this.btnLoadGame.Click += new System.EventHandler(this.btnLoadGame_Click);
            // 
            // btnOptions
            // 
            this.btnOptions.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(0)),((System.Byte)(0)),((System.Byte)(16)));
            this.btnOptions.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(247)),((System.Byte)(247)),((System.Byte)(247)));
            this.btnOptions.Location = new System.Drawing.Point(57, 176);
            this.btnOptions.Name = "btnOptions";
            this.btnOptions.Size = new System.Drawing.Size(120, 35);
            this.btnOptions.TabIndex = 5;
            this.btnOptions.Text = "Options";
            this.btnOptions.Click += new System.EventHandler(this.btnOptions_Click);
            // 
            // btnCalibrate
            // 
            this.btnCalibrate.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(0)),((System.Byte)(0)),((System.Byte)(16)));
            this.btnCalibrate.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(247)),((System.Byte)(247)),((System.Byte)(247)));
            this.btnCalibrate.Location = new System.Drawing.Point(57, 217);
            this.btnCalibrate.Name = "btnCalibrate";
            this.btnCalibrate.Size = new System.Drawing.Size(120, 35);
            this.btnCalibrate.TabIndex = 6;
            this.btnCalibrate.Text = "Calibrate";
            this.btnCalibrate.Click += new System.EventHandler(this.btnCalibrate_Click);
            // 
            // btnExit
            // 
            this.btnExit.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(0)),((System.Byte)(0)),((System.Byte)(16)));
            this.btnExit.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(247)),((System.Byte)(247)),((System.Byte)(247)));
            this.btnExit.Location = new System.Drawing.Point(57, 258);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(120, 35);
            this.btnExit.TabIndex = 7;
            this.btnExit.Text = "Exit Game";
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // lblUrl
            // 
            this.lblUrl.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
            this.lblUrl.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.lblUrl.Location = new System.Drawing.Point(3, 300);
            this.lblUrl.Name = "lblUrl";
            this.lblUrl.Size = new System.Drawing.Size(237, 19);
            this.lblUrl.TabIndex = 10;
            this.lblUrl.Text = "(c) 2009 by www.spacegames.example";
            this.lblUrl.TextAlign = System.Drawing.ContentAlignment.TopRight;
            this.lblUrl.Click += new System.EventHandler(this.lblUrl_Click);
            // 
            // frmStart
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(0)),((System.Byte)(4)),((System.Byte)(41)));
            this.ClientSize = new System.Drawing.Size(240, 320);
            this.Controls.Add(this.lblUrl);
            this.Controls.Add(this.btnExit);
            this.Controls.Add(this.btnCalibrate);
            this.Controls.Add(this.btnOptions);
            this.Controls.Add(this.btnLoadGame);
            this.Controls.Add(this.lblVersion);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnStart);
            this.Location = new System.Drawing.Point(0, 0);
            this.Name = "frmStart";
            this.Text = "G-Invaders";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.ResumeLayout(false);
        }
        #endregion
        #endregion
        #endregion
	}
}
