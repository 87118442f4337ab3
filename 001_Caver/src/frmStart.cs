/*
 * Runs the level-selection start screen. On load it scales the design-size layout to the primary
 * screen and builds one clickable thumbnail for each subdirectory of gfx under the program
 * directory. It then fills the preview text and reads difficulty and calibration from
 * settings.xml. The arrows, side panels and thumbnails change the 1-based LevelCurrent, refresh
 * the preview and enable tmrResize, whose 20 ms ticks slide and resize the thumbnails toward their
 * slots. Starting a level creates frmMain with the chosen directory name, passes it this form
 * through MyMother, and hides this form.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO ;
using System.Threading ;
using System.Xml ;
using System.Reflection;


namespace Caver
{
	/// <summary>
	/// Summary description for frmStart.
	/// </summary>
	public class frmStart : System.Windows.Forms.Form
	{
		#region VB-built Variables
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.PictureBox pictExit;
		private System.Windows.Forms.PictureBox pictureBox2;
		private System.Windows.Forms.Panel pnlLeft;
		private System.Windows.Forms.Timer tmrResize;
		private System.Windows.Forms.Panel pnlRight;
		private System.Windows.Forms.Panel pnlImages;
		private System.Windows.Forms.PictureBox pictLeft;
		private System.Windows.Forms.PictureBox pictRight;
		private System.Windows.Forms.Label lblPreview;
		private System.Windows.Forms.Label lblVersion;
		private System.Windows.Forms.Label lblTitle;
		private System.Windows.Forms.PictureBox pictMenu;
		private System.Windows.Forms.PictureBox pictStart;
		private System.Windows.Forms.ContextMenu ctxMenu;
		private System.Windows.Forms.MenuItem mnuOpt;
		private System.Windows.Forms.MenuItem mnuCal;
		private System.Windows.Forms.MenuItem mnuAbout;
	
		/// <summary>
		/// LoadOptions fills these from the calx, caly and calz entries of settings.xml; they stay
		/// 0 when the file or entry is absent.
		/// </summary>
		public double CalX, CalY, CalZ ;
		#endregion

		#region Code copied from Initial codename storm.cs file
		#region Properties

		#region String Properties

		/// <summary>
		/// The path to the game directory
		/// </summary>
		public static string StartupPath
		{
			// Returns the directory of the file of the assembly that calls this getter; it is the
			// base for gfx, settings.xml and highscore.xml.
			get
			{
				return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetCallingAssembly().Location);
			}
		}
		#endregion
		#endregion

		#region Private Variables
		#region String
		public string myVersion = "0.8.1" ;
		#endregion

		#region Double
		public double myArbitraryFeelGoodConstant = 150d ;
		/// <summary>
		/// LoadOptions overwrites this with 2, 4, 6 or 8. Because the difficulty defaults to
		/// "medium", the 3 survives only when settings.xml names an unrecognised difficulty.
		/// </summary>
		public double myScrollingVelocity = 3d;
		#endregion

		#region Int
		/// <summary>
		/// Scaled once in frmStart_Load by the smaller screen ratio, rounded. On a 240x320 screen
		/// the ratio is 0.5, so (int)(6*0.5+0.5) gives 3.
		/// </summary>
		public int myRadius = 6 ;
		#endregion

		/// <summary>
		/// RatioX and RatioY compare the screen with 480x640. FRatioX and FRatioY compare it with
		/// the 240x320 design size, so a 480-pixel-wide screen gives FRatioX = 2.
		/// </summary>
		public double RatioX = 1, RatioY = 1 ;
		public double FRatioX = 1, FRatioY = 1 ;
		/// <summary>
		/// LevelCount is -1 until frmStart_Load counts the level directories. LevelTags holds their
		/// names at index position-1 and has room for 30000 entries.
		/// </summary>
		int LevelCount = -1 ;
		string[] LevelTags = new string[30000] ;
		/// <summary>
		/// Selected level, 1-based, kept within 1..LevelCount by the arrow handlers;
		/// LevelTags[LevelCurrent-1] is its directory name.
		/// </summary>
		int LevelCurrent ;

		public string OnlineUser = "", OnlinePass = "" ;

		#endregion
		#endregion

		#region Initial Code
		public frmStart()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// Loads embedded PNGs into the static Images fields. Each resource name must exist,
			// since a missing one yields a null stream that Bitmap cannot load.
			System.Reflection.Assembly MyAssembly;
			MyAssembly = System.Reflection.Assembly.GetExecutingAssembly();
			Images.imgBack = new System.Drawing.Bitmap(MyAssembly.GetManifestResourceStream("Caver.graphics.back.png"));
			Images.imgNone = new System.Drawing.Bitmap(MyAssembly.GetManifestResourceStream("Caver.graphics.none.png"));
			Images.imgPause = new System.Drawing.Bitmap(MyAssembly.GetManifestResourceStream("Caver.graphics.pause.png"));
			Images.imgResume = new System.Drawing.Bitmap(MyAssembly.GetManifestResourceStream("Caver.graphics.resume.png"));
			Images.imgRestart = new System.Drawing.Bitmap(MyAssembly.GetManifestResourceStream("Caver.graphics.restart.png"));

			Images.imgOK = new System.Drawing.Bitmap(MyAssembly.GetManifestResourceStream("Caver.graphics.ok.png"));
			Images.imgRetry = new System.Drawing.Bitmap(MyAssembly.GetManifestResourceStream("Caver.graphics.ButtonRetry.png"));
			Images.imgProceed = new System.Drawing.Bitmap(MyAssembly.GetManifestResourceStream("Caver.graphics.ButtonProceed.png"));
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Code

		#region Menu

		/// <summary>
		/// The order matters: the ratios come first, then the thumbnails, then the preview for
		/// level 1, then ResizeAll, so both the thumbnails and the designer controls get scaled.
		/// </summary>
		private void frmStart_Load(object sender, System.EventArgs e)
		{
			lblVersion.Text = "v" + myVersion;

			WindowState = FormWindowState.Maximized ;
			this.Text = "Caver - Start" ;
			this.Visible = true;

			RatioX = Screen.PrimaryScreen.Bounds.Width / 480d ;
			RatioY = Screen.PrimaryScreen.Bounds.Height / 640d ;
			FRatioX = Screen.PrimaryScreen.Bounds.Width / 240d ;
			FRatioY = Screen.PrimaryScreen.Bounds.Height / 320d ;

			if( RatioX < RatioY )	myRadius = (int) ( myRadius * RatioX + 0.5);
			else	myRadius = (int) ( myRadius * RatioY + 0.5) ;

			// Each subdirectory is one level, and its folder name becomes the level tag.
			string[] dirs = System.IO.Directory.GetDirectories(StartupPath + "/gfx/") ;
			LevelCount = 0 ;
			foreach( string dir in dirs )
			{
				LevelCount ++ ;
				PictureBox tmpThumb = new PictureBox() ;
				// A level without Thumb.png shows NoThumb.png from gfx itself.
				if( System.IO.File.Exists( dir + "/" + "Thumb.png" ) == false )
				{
					tmpThumb.Image = new Bitmap( StartupPath + "/gfx/" + "NoThumb.png" ) ;
				}
				else
				{
					tmpThumb.Image = new Bitmap( dir + "/" + "Thumb.png" ) ;
				}
				LevelTags[LevelCount-1] = System.IO.Path.GetFileName( dir ) ;

				// Stores the 1-based position as a string; PreviewPics_Click and tmrResize_Tick
				// parse it back.
				tmpThumb.Tag = Convert.ToString(LevelCount) ;

				tmpThumb.SizeMode = PictureBoxSizeMode.StretchImage ;
				// In 240x320 layout units, which ResizeAll below scales by FRatioX and FRatioY, as
				// tmrResize_Tick does.
				tmpThumb.Width = 20 ;
				tmpThumb.Height = 30 ;
				// The first thumbnail starts at the selected size of 40x60 because LevelCurrent
				// starts at 1.
				if( LevelCount == 1)
				{
					tmpThumb.Width *= 2 ;
					tmpThumb.Height *= 2 ;
				}

				tmpThumb.Left = pnlImages.Width / 2 - tmpThumb.Width / 2;
				if( LevelCount > 1 )
					tmpThumb.Left += 40 + (LevelCount - 1) * 2 + ( LevelCount - 2 ) * 20 ;

				tmpThumb.Top = pnlImages.Height / 2 - tmpThumb.Height / 2;

				tmpThumb.Click +=new System.EventHandler(this.PreviewPics_Click);

				pnlImages.Controls.Add( tmpThumb ) ;
			}

			LevelCurrent = 1 ;
			UpdatePreview();



			Functions.ResizeAll( this, FRatioX, FRatioY ) ;


			LoadOptions() ;
		}

		private void mnuExit_Click(object sender, System.EventArgs e)
		{
			Application.Exit();
		}
		

		/// <summary>
		/// Does the same as pictStart_MouseDown. It stops the animation, opens frmMain on the
		/// current level's tag, hands it this form, and hides this form rather than closing it.
		/// </summary>
		public void RestartGame()
		{
			tmrResize.Enabled = false;

			frmMain newMain = new frmMain();
			newMain.sLevel = LevelTags[LevelCurrent -1];
			newMain.MyMother(this);
			
			Hide();

		}
		
		
		private void LoadOptions()
		{
			string myDifficulty = "medium";
			if( System.IO.File.Exists( StartupPath + "/settings.xml" ) == true )
			{
				XmlDocument xmlOptDoc = new XmlDocument();
				xmlOptDoc.Load( StartupPath + "/settings.xml" );
				XmlElement xmlOptRoot = xmlOptDoc.DocumentElement;
				foreach( XmlNode xmlOptNode in xmlOptRoot.ChildNodes )
				{
					if( xmlOptNode.Attributes["name"].InnerText == "difficulty")
					{
						myDifficulty = xmlOptNode.InnerText;
					}

					if( xmlOptNode.Attributes["name"].InnerText == "calx")
					{
						CalX = Convert.ToDouble( xmlOptNode.InnerText );
					}
					if( xmlOptNode.Attributes["name"].InnerText == "caly")
					{
						CalY = Convert.ToDouble( xmlOptNode.InnerText );
					}
					if( xmlOptNode.Attributes["name"].InnerText == "calz")
					{
						CalZ = Convert.ToDouble( xmlOptNode.InnerText );
					}
				}
			}

			if( myDifficulty == "easy" )	myScrollingVelocity = 2;
			else if( myDifficulty == "medium" )	myScrollingVelocity = 4;
			else if( myDifficulty == "hard" )	myScrollingVelocity = 6;
			else if( myDifficulty == "expert" )	myScrollingVelocity = 8;

		}

		/// <summary>
		/// Rebuilds the preview from scratch: createdby, contact and description lines from the
		/// level's description.xml, then the scores from highscore.xml.
		/// </summary>
		public void UpdatePreview()
		{
			lblPreview.Text = "";
			lblTitle.Text = LevelTags[LevelCurrent - 1];
			
			// Description
			if( System.IO.File.Exists( StartupPath + "/gfx/" + LevelTags[LevelCurrent - 1] + "/description.xml" ) == true )
			{
				XmlDocument xmlDesc = new XmlDocument() ;
				xmlDesc.Load( StartupPath + "/gfx/" + LevelTags[LevelCurrent - 1] + "/description.xml" ) ;
				XmlElement xmlDescRoot = xmlDesc.DocumentElement ;
				foreach( XmlNode xmlDescNode in xmlDescRoot.ChildNodes )
				{
					if( xmlDescNode.Attributes["name"].InnerText == "createdby" )
						lblPreview.Text += "Created by: " + xmlDescNode.InnerText + "\r\n" ;
					if( xmlDescNode.Attributes["name"].InnerText == "contact" )
						lblPreview.Text += xmlDescNode.InnerText + "\r\n" ; 
					if( xmlDescNode.Attributes["name"].InnerText == "description" )
						lblPreview.Text += "Description: " + xmlDescNode.InnerText + "\r\n" ;
				}
			}
			
			// Highscore
			if( System.IO.File.Exists( StartupPath + "/highscore.xml" ) == true )
			{
				// Only platz elements for this level with platz="1" count. Several matches are
				// joined with commas, as in "Highscore: 1200 (hard), 800 (easy)". The "Highscore:
				// " prefix appears even when nothing matches.
				int HighscoreCounter = 0 ;
				XmlDocument xmlScore = new XmlDocument() ;

				lblPreview.Text += "Highscore: ";

				xmlScore.Load( StartupPath + "/highscore.xml" ) ;
				XmlElement xmlScoreRoot = xmlScore.DocumentElement ;
				foreach( XmlNode xmlScoreNode in xmlScoreRoot.ChildNodes )
				{
					if( xmlScoreNode.Name == "platz" && xmlScoreNode.Attributes["level"].InnerText == LevelTags[LevelCurrent - 1] &&
							xmlScoreNode.Attributes["platz"].InnerText == "1" )
					{
						HighscoreCounter ++ ;
						if( HighscoreCounter > 1 )	lblPreview.Text += ", ";
						lblPreview.Text += xmlScoreNode.Attributes["punkte"].InnerText + " (" +
								xmlScoreNode.Attributes["difficulty"].InnerText + ")" ;
					}
				}
			}
		}
		#endregion
		#region random code

		/// <summary>
		/// Each tick moves every thumbnail one step toward its target and never disables the timer
		/// itself. Steps are 4 layout units, so with FRatioX = 2 a thumbnail moves 8 pixels every
		/// 20 ms.
		/// </summary>
		private void tmrResize_Tick(object sender, System.EventArgs e)
		{
			if( LevelCurrent > 0 && LevelCurrent <= LevelCount )
			foreach( Control myCtrl in pnlImages.Controls )
			{
				int pNum = Convert.ToInt32( (string) myCtrl.Tag );
				int newTop = 0, newLeft = 0;
				if( pNum < LevelCurrent )
				{
					int dif = LevelCurrent - pNum;
					// Snaps to 20x30 when within 2 or 3 units, so the 3x4 shrink step below cannot
					// jump past the size and oscillate.
					if( myCtrl.Width > (int) ( 18 * FRatioX ) && myCtrl.Width < (int) ( 22 * FRatioX ) )	myCtrl.Width = (int) ( 20 * FRatioX );
					if( myCtrl.Height > (int) ( 27 * FRatioY ) && myCtrl.Height < (int) ( 33 * FRatioY ) )	myCtrl.Height = (int) ( 30 * FRatioY );
					

					if( myCtrl.Width > (int) ( 20 * FRatioX ) )	myCtrl.Width -= (int) ( 3 * FRatioX ) ;
					if( myCtrl.Height > (int) ( 30 * FRatioY ) )	myCtrl.Height -= (int) ( 4 * FRatioY ) ;

					newTop = pnlImages.Height / 2 - myCtrl.Height / 2 ;
					// Left neighbours sit a 2-unit gap apart. With dif = 1 the slot is center-42,
					// so its 20-wide box ends 2 units before the selected box, which starts at
					// center-20.
					newLeft = pnlImages.Width / 2 - (int) ( 20 * FRatioX ) - (int) ( dif * 2 * FRatioX ) - (int) ( dif * 20 * FRatioX ) ;
				}

				if( pNum > LevelCurrent )
				{
					int dif = pNum - LevelCurrent ;
					if( myCtrl.Width > (int) ( 18 * FRatioX ) && myCtrl.Width < (int) ( 22 * FRatioX ) )	myCtrl.Width = (int) ( 20 * FRatioX );
					if( myCtrl.Height > (int) ( 27 * FRatioY ) && myCtrl.Height < (int) ( 33 * FRatioY ) )	myCtrl.Height = (int) ( 30 * FRatioY );

					if( myCtrl.Width > (int) ( 20 * FRatioX ) )	myCtrl.Width -= (int) ( 3 * FRatioX ) ;
					if( myCtrl.Height > (int) ( 30 * FRatioY ) )	myCtrl.Height -= (int) ( 4 * FRatioY ) ;

					newTop = pnlImages.Height / 2 - myCtrl.Height / 2 ;
					// Mirror of the left side. The dif = 1 slot starts at center+22, 2 units after
					// the selected box's right edge at center+20.
					newLeft = pnlImages.Width / 2 + (int) ( 20 * FRatioX ) + (int) ( dif * 2 * FRatioX ) + (int) ( ( dif - 1 ) * 20 * FRatioX ) ;
				}

				if( pNum == LevelCurrent )
				{
					// The selected thumbnail grows toward 40x60 with the same snap-then-step rule.
					if( myCtrl.Width > (int) ( 38 * FRatioX ) && myCtrl.Width < (int) ( 42 * FRatioX ) )	myCtrl.Width = (int) ( 40 * FRatioX );
					if( myCtrl.Height > (int) ( 57 * FRatioY ) && myCtrl.Height < (int) ( 63 * FRatioY ) )	myCtrl.Height = (int) ( 60 * FRatioY );

					if( myCtrl.Width < (int) ( 40 * FRatioX ) )	myCtrl.Width += (int) ( 3 * FRatioX ) ;
					if( myCtrl.Height < (int) ( 60 * FRatioY ) )	myCtrl.Height += (int) ( 4 * FRatioY ) ;
					
					newTop = pnlImages.Height / 2 - myCtrl.Height / 2 ;
					newLeft = pnlImages.Width / 2 - (int) ( 20 * FRatioX ) ;
				}

				// Snapping first leaves the next two checks with nothing to do, so a thumbnail
				// within one step lands exactly on target.
				if( myCtrl.Left > newLeft - (int) ( 4 * FRatioX ) && myCtrl.Left < newLeft + (int) ( 4 * FRatioX ) )
					myCtrl.Left = newLeft ;
				if( myCtrl.Left > newLeft )
					myCtrl.Left -= (int) ( 4 * FRatioX ) ;
				if( myCtrl.Left < newLeft )
					myCtrl.Left += (int) ( 4 * FRatioX ) ;

				if( myCtrl.Top > newTop - (int) ( 4 * FRatioY ) && myCtrl.Top < newTop + (int) ( 4 * FRatioY ) )
					myCtrl.Top = newTop ;
				if( myCtrl.Top > newTop )
					myCtrl.Top -= (int) ( 4 * FRatioY ) ;
				if( myCtrl.Top < newTop )
					myCtrl.Top += (int) ( 4 * FRatioY ) ;
					
			}
		}

		#endregion
		
		#endregion

		#region Code

		#endregion

		#region User-Locked Events
		/// <summary>
		/// The animation runs only while the form has focus.
		/// </summary>
		private void frmStart_GotFocus(object sender, System.EventArgs e)
		{
			tmrResize.Enabled = true ;
		}


		private void frmStart_LostFocus(object sender, System.EventArgs e)
		{
			tmrResize.Enabled = false ;
		}
		#endregion


		#region Buttons

		#region Main
		/// <summary>
		/// Stops at the last level, but still refreshes the preview and restarts the timer. The
		/// panel handler below behaves the same, so either part of the arrow area works.
		/// </summary>
		private void pictRight_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{

			if( LevelCurrent + 1 <= LevelCount )
				LevelCurrent ++ ;
			UpdatePreview();
			tmrResize.Enabled = true ;
		}

		private void pnlRight_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if( LevelCurrent + 1 <= LevelCount )
				LevelCurrent ++ ;
			UpdatePreview();
			tmrResize.Enabled = true ;
		}

		/// <summary>
		/// Stops at level 1; the mirror of the right-arrow handlers.
		/// </summary>
		private void pictLeft_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{

			if( LevelCurrent - 1 >= 1 )
				LevelCurrent -- ;
			UpdatePreview();
			tmrResize.Enabled = true ;
		}

		private void pnlLeft_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if( LevelCurrent - 1 >= 1 )
				LevelCurrent -- ;
			UpdatePreview();
			tmrResize.Enabled = true ;
		}

		/// <summary>
		/// Stops the animation before hiding, so it does not keep ticking on a hidden form.
		/// </summary>
		private void pictStart_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			tmrResize.Enabled = false;

			frmMain newMain = new frmMain();
			newMain.sLevel = LevelTags[LevelCurrent - 1] ;
			newMain.MyMother(this);
			
			Hide();
		}
		#endregion

		#region Upper
		private void pictExit_Click(object sender, System.EventArgs e)
		{
			Application.Exit();
		}

		private void pictMenu_Click(object sender, System.EventArgs e)
		{
			// Opens the menu at the centre of pictMenu.
			ctxMenu.Show(pictMenu, new System.Drawing.Point(pictMenu.Width / 2, pictMenu.Height / 2));
		}
		#endregion

		#region Lower
		#region Menu Buttons
		/// <summary>
		/// Options and Calibrate open modeless with this form passed in, while About opens modally
		/// through ShowDialog.
		/// </summary>
		private void mnuOpt_Click(object sender, System.EventArgs e)
		{
			frmOptions newOpt = new frmOptions();
			newOpt.MyMother(this);
			newOpt.Activate();
			newOpt.Visible = true;
		}

		private void mnuCal_Click(object sender, System.EventArgs e)
		{
			frmCalibrate newCal = new frmCalibrate();
			newCal.MyMother(this);
			newCal.Activate();
			newCal.Visible = true;
		}

		private void mnuAbout_Click(object sender, System.EventArgs e)
		{
			frmAbout newAbout = new frmAbout();
			newAbout.MyMother(this);
			newAbout.ShowDialog();
		}
		#endregion

		#region Company Icon
		private void pictureBox2_Click(object sender, System.EventArgs e)
		{
			frmAbout newAbout = new frmAbout();
			newAbout.MyMother(this);
			newAbout.ShowDialog();
		}
		#endregion

		#region Level Chooser
		/// <summary>
		/// Selects the clicked level directly from its Tag, so a far thumbnail can be chosen in one
		/// step.
		/// </summary>
		private void PreviewPics_Click(object sender, System.EventArgs e)
		{
			PictureBox TempBox = (PictureBox) sender ;
			LevelCurrent = Convert.ToInt32( (string) TempBox.Tag ) ;
			UpdatePreview();
			tmrResize.Enabled = true ;
		}
		#endregion
		#endregion
		#endregion

		#region Windows Form Designer generated code

		/// <summary>
		/// Lays out every control in 240x320 design units, which frmStart_Load scales with
		/// ResizeAll. It also wires the handlers and sets the timer interval to 20 ms without
		/// enabling it.
		/// </summary>
		private void InitializeComponent()
		{
			#region Instantiations
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmStart));
			this.pictExit = new System.Windows.Forms.PictureBox();
			this.pictureBox2 = new System.Windows.Forms.PictureBox();
			this.pnlLeft = new System.Windows.Forms.Panel();
			this.pictLeft = new System.Windows.Forms.PictureBox();
			this.tmrResize = new System.Windows.Forms.Timer();
			this.pnlRight = new System.Windows.Forms.Panel();
			this.pictRight = new System.Windows.Forms.PictureBox();
			this.pnlImages = new System.Windows.Forms.Panel();
			this.lblPreview = new System.Windows.Forms.Label();
			this.lblVersion = new System.Windows.Forms.Label();
			this.lblTitle = new System.Windows.Forms.Label();
			this.pictMenu = new System.Windows.Forms.PictureBox();
			this.pictStart = new System.Windows.Forms.PictureBox();
			this.ctxMenu = new System.Windows.Forms.ContextMenu();
			this.mnuOpt = new System.Windows.Forms.MenuItem();
			this.mnuCal = new System.Windows.Forms.MenuItem();
			this.mnuAbout = new System.Windows.Forms.MenuItem();
			this.pnlLeft.SuspendLayout();
			this.pnlRight.SuspendLayout();
			this.SuspendLayout();
			#endregion
			#region pictExit
			this.pictExit.Image = ((System.Drawing.Image)(resources.GetObject("pictExit.Image")));
			this.pictExit.Location = new System.Drawing.Point(0, 294);
			this.pictExit.Name = "pictExit";
			this.pictExit.Size = new System.Drawing.Size(120, 26);
			this.pictExit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictExit.Click += new System.EventHandler(this.pictExit_Click);
			#endregion
			#region pictureBox2
			this.pictureBox2.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox2.Image")));
			this.pictureBox2.Location = new System.Drawing.Point(56, 1);
			this.pictureBox2.Name = "pictureBox2";
			this.pictureBox2.Size = new System.Drawing.Size(129, 65);
			this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictureBox2.Click += new System.EventHandler(this.pictureBox2_Click);
			#endregion
			#region pnlLeft
			this.pnlLeft.BackColor = System.Drawing.Color.Black;
			this.pnlLeft.Controls.Add(this.pictLeft);
			this.pnlLeft.Location = new System.Drawing.Point(0, 76);
			this.pnlLeft.Name = "pnlLeft";
			this.pnlLeft.Size = new System.Drawing.Size(40, 70);
			this.pnlLeft.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pnlLeft_MouseDown);
			#endregion
			#region pictLeft
			this.pictLeft.Image = ((System.Drawing.Image)(resources.GetObject("pictLeft.Image")));
			this.pictLeft.Location = new System.Drawing.Point(12, 23);
			this.pictLeft.Name = "pictLeft";
			this.pictLeft.Size = new System.Drawing.Size(17, 25);
			this.pictLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictLeft.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictLeft_MouseDown);
			#endregion
			#region tmrResize
			this.tmrResize.Interval = 20;
			this.tmrResize.Tick += new System.EventHandler(this.tmrResize_Tick);
			#endregion
			#region pnlRight
			this.pnlRight.BackColor = System.Drawing.Color.Black;
			this.pnlRight.Controls.Add(this.pictRight);
			this.pnlRight.Location = new System.Drawing.Point(200, 76);
			this.pnlRight.Name = "pnlRight";
			this.pnlRight.Size = new System.Drawing.Size(40, 70);
			this.pnlRight.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pnlRight_MouseDown);
			#endregion
			#region pictRight
			this.pictRight.Image = ((System.Drawing.Image)(resources.GetObject("pictRight.Image")));
			this.pictRight.Location = new System.Drawing.Point(12, 23);
			this.pictRight.Name = "pictRight";
			this.pictRight.Size = new System.Drawing.Size(17, 25);
			this.pictRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictRight.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictRight_MouseDown);
			#endregion
			#region pnlImages
			this.pnlImages.BackColor = System.Drawing.Color.Black;
			this.pnlImages.Location = new System.Drawing.Point(38, 76);
			this.pnlImages.Name = "pnlImages";
			this.pnlImages.Size = new System.Drawing.Size(163, 70);
			#endregion
			#region lblPreview
			this.lblPreview.Font = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular);
			this.lblPreview.ForeColor = System.Drawing.Color.WhiteSmoke;
			this.lblPreview.Location = new System.Drawing.Point(6, 168);
			this.lblPreview.Name = "lblPreview";
			this.lblPreview.Size = new System.Drawing.Size(229, 73);
			#endregion
			#region lblVersion
			this.lblVersion.BackColor = System.Drawing.Color.Black;
			this.lblVersion.ForeColor = System.Drawing.Color.WhiteSmoke;
			this.lblVersion.Location = new System.Drawing.Point(191, 52);
			this.lblVersion.Name = "lblVersion";
			this.lblVersion.Size = new System.Drawing.Size(44, 14);
			this.lblVersion.Text = "v0.8";
			this.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopRight;
			#endregion
			#region lblTitle
			this.lblTitle.BackColor = System.Drawing.Color.Black;
			this.lblTitle.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Bold);
			this.lblTitle.ForeColor = System.Drawing.Color.WhiteSmoke;
			this.lblTitle.Location = new System.Drawing.Point(6, 150);
			this.lblTitle.Name = "lblTitle";
			this.lblTitle.Size = new System.Drawing.Size(222, 18);
			#endregion
			#region pictMenu
			this.pictMenu.Image = ((System.Drawing.Image)(resources.GetObject("pictMenu.Image")));
			this.pictMenu.Location = new System.Drawing.Point(120, 294);
			this.pictMenu.Name = "pictMenu";
			this.pictMenu.Size = new System.Drawing.Size(120, 26);
			this.pictMenu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictMenu.Click += new System.EventHandler(this.pictMenu_Click);
			#endregion
			#region pictStart
			this.pictStart.Image = ((System.Drawing.Image)(resources.GetObject("pictStart.Image")));
			this.pictStart.Location = new System.Drawing.Point(169, 248);
			this.pictStart.Name = "pictStart";
			this.pictStart.Size = new System.Drawing.Size(69, 35);
			this.pictStart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
			this.pictStart.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictStart_MouseDown);
			#endregion
			#region ContextMenu
			this.ctxMenu.MenuItems.Add(this.mnuOpt);
			this.ctxMenu.MenuItems.Add(this.mnuCal);
			this.ctxMenu.MenuItems.Add(this.mnuAbout);
			#endregion
			#region mnu*
			this.mnuOpt.Text = "Options";
			this.mnuOpt.Click += new System.EventHandler(this.mnuOpt_Click);
			this.mnuCal.Text = "Calibrate";
			this.mnuCal.Click += new System.EventHandler(this.mnuCal_Click);
			this.mnuAbout.Text = "About";
			this.mnuAbout.Click += new System.EventHandler(this.mnuAbout_Click);
			#endregion
			#region frmStart
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.AutoScroll = true;
			this.BackColor = System.Drawing.Color.Black;
			this.ClientSize = new System.Drawing.Size(240, 320);
			this.Controls.Add(this.pictStart);
			this.Controls.Add(this.lblTitle);
			this.Controls.Add(this.lblVersion);
			this.Controls.Add(this.lblPreview);
			this.Controls.Add(this.pnlImages);
			this.Controls.Add(this.pnlRight);
			this.Controls.Add(this.pnlLeft);
			this.Controls.Add(this.pictureBox2);
			this.Controls.Add(this.pictMenu);
			this.Controls.Add(this.pictExit);
			this.Location = new System.Drawing.Point(0, 0);
			this.Name = "frmStart";
			this.Text = "Caver - Start";
			this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			this.Load += new System.EventHandler(this.frmStart_Load);
			this.LostFocus += new System.EventHandler(this.frmStart_LostFocus);
			this.GotFocus += new System.EventHandler(this.frmStart_GotFocus);
			this.pnlLeft.ResumeLayout(false);
			this.pnlRight.ResumeLayout(false);
			this.ResumeLayout(false);
			#endregion
		}
		#endregion
	}
}
