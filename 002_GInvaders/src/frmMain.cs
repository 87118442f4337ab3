/*
 * Runs one galaxy of the shooter inside a full-screen form, steering the ship by tilting the
 * device. MyMother lays out the screen areas and calls init, which loads the embedded bitmaps and
 * builds the play field and stars. It then shows the start screen, or goes straight to play
 * through initShipAndMissiles, initGameLevels and newGame, in that order. While playing,
 * tmrUpdate_Tick calls updateGame every 50 ms: the ship moves from the g-sensor reading,
 * collisions and pickups are resolved, levels advance, and the frame is drawn into backBuffer,
 * which frmMain_Paint copies to the screen. Game progress is held in the static Variables,
 * LastVariables and Settings objects, which the start, high-score and save code also read and
 * write.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Sensors;

namespace GInvaders
{
	public partial class frmMain : Form
	{
		/// <summary>
		/// Folder of the calling assembly's file; the save file is written here.
		/// </summary>
		public static string StartupPath
		{
			// GetCallingAssembly resolves to the assembly whose code calls this getter, so the
			// folder returned is that caller's folder.
			get
			{
				return System.IO.Path.GetDirectoryName(Assembly.GetCallingAssembly().Location);
			}
		}

		public frmMain()
		{
			InitializeComponent();
			// On the phone the maximized form fills the screen as it is made, and MyMother lays the
			// game out from that size. A desktop window system resizes it only once it is shown.
			this.ClientSize = Screen.PrimaryScreen.WorkingArea.Size;

			// The nav sensor is only created in this fire mode; otherwise myNavSensor stays null,
			// and frmMain_Disposed checks for that.
			if (Settings.FireMode == (int)FireModes.HTC)
			{
				// Activate the HTC Nav Sensor)
				myNavSensor = new HTCNavSensor(this);
				myNavSensor.Rotated += new NavSensorMoveHandler(myNavSensor_Rotated);
			}

			// Dispose/Clean up the sensors when the main form is disposed
			this.Disposed += new EventHandler(frmMain_Disposed);
		}

		/// <summary>
		/// updateGame runs game logic only in playing; checkShip switches back to attract once the
		/// last life is lost.
		/// </summary>
		private enum GameStates {
			attract,
			playing
		}

		[DllImport("coredll.dll", SetLastError = true)]
		extern static IntPtr SetPowerRequirement(string device, CEDevicePowerState ceDevicePowerState, uint deviceFlags, IntPtr systemState, ulong stateFlags);

		[DllImport("coredll.dll", SetLastError = true)]
		extern static int ReleasePowerRequirement(IntPtr handle);

		[DllImport("coredll.dll", SetLastError = true)]
		extern static void SystemIdleTimerReset();

		/// <summary>
		/// Called once from frmMain_Paint to read the screen resolution, which turns tilt into
		/// pixel movement.
		/// </summary>
		[DllImport("Coredll")]
		private static extern int GetDeviceCaps(IntPtr hdc, int nIndex);

		// Struct to store the x and y position of the Ship
		struct Vector2D
		{
			public double X;
			public double Y;

			public Vector2D(double x, double y)
			{
				X = x;
				Y = y;
			}

			public override string ToString()
			{
				return string.Format("X={0} Y={1}", X, Y);
			}
		}

		public enum CEDevicePowerState
		{
			D0 = 0,
			D1 = 1,
			D2 = 2,
			D3 = 3,
			D4 = 4
		}

		/// <summary>
		/// Scratch text for the next message placed in the Variables.Console slots.
		/// </summary>
		private string sConsole="";
		public bool _fExitAppOnClose = true;
		/// <summary>
		/// Frames left to show the galaxy banner; 60 ticks of 50 ms is about three seconds.
		/// </summary>
		int NextGalaxy = 60;
		string sNextGalaxy = "You reached the ";
		/// <summary>
		/// Level banner countdown that also acts as a state flag. Above 0 the banner shows and
		/// counts down. At 0, checkLevelStatus moves to the next level and sets -1. At -1 the game
		/// is waiting for the level to be cleared.
		/// </summary>
		int NextLevel = 60;
		string sNextLevel = "Level 1";
		/// <summary>
		/// Missiles are pooled: a slot is reused once its sprite returns to the loaded state, so
		/// these arrays never grow.
		/// </summary>
		MissileSprite[] missile=new MissileSprite[Settings.MaxMissiles];
		MissileSprite[] AlienMissile = new MissileSprite[Settings.MaxAlienMissiles];
		BombSprite[] bombs = new BombSprite[Settings.MaxBombs];
		ShieldWeaponSprite[] ShieldWeapon = new ShieldWeaponSprite[Settings.MaxShieldWeapons];
		/// <summary>
		/// Holds alien01.png to alien06.png followed by final01 at index 6; init fills it and
		/// frmMain_Closed disposes every entry.
		/// </summary>
		ArrayList alienBitmaps = new ArrayList();
		/// <summary>
		/// Holds only final01; it is passed to the seventh level of galaxies 0 to 7.
		/// </summary>
		ArrayList finalOpponents = new ArrayList();
		Sensors.IGSensor mySensor = Sensors.GSensorFactory.CreateGSensor();
		/// <summary>
		/// Tick of the last sensor- or key-fired missile; firing requires more than 100 ms since
		/// this value.
		/// </summary>
		int LastRPS=Environment.TickCount;
		/// <summary>
		/// Tick of the last physics step; updateShipPosition uses the difference to scale movement,
		/// so any long pause must reset it.
		/// </summary>
		int myLastPaint = Environment.TickCount;

		ArrayList BackgroundStarSprites = new ArrayList();
		/// <summary>
		/// Ship, helper, missiles, bombs and pickups all live here; the list is registered in
		/// playField.GameSpriteLists by initShipAndMissiles.
		/// </summary>
		public ArrayList PlayerSprites = new ArrayList();
		ArrayList gameLevels = new ArrayList();
		
		/// <summary>
		/// Source of the manifest resource streams read by getBitmapResource.
		/// </summary>
		readonly System.Reflection.Assembly assembly = System.Reflection.Assembly.GetExecutingAssembly();
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.tmrUpdate = new System.Windows.Forms.Timer();
			this.tmrStartScreenUpdate = new System.Windows.Forms.Timer();
			this.tmrEndScreenUpdate = new System.Windows.Forms.Timer();
			this.tmrSoftBomb = new System.Windows.Forms.Timer();
			this.tmrSoftFire = new System.Windows.Forms.Timer();
			this.SuspendLayout();

			//
			// tmrUpdate
			//
			this.tmrUpdate.Interval = 50;
			this.tmrUpdate.Tick += new System.EventHandler(this.tmrUpdate_Tick);
			//
			// tmrStartScreenUpdate
			//
			this.tmrStartScreenUpdate.Interval = 50;
			this.tmrStartScreenUpdate.Tick += new EventHandler(tmrStartScreenUpdate_Tick);
			//
			// tmrEndScreenUpdate
			//
			this.tmrEndScreenUpdate.Interval = 50;
			this.tmrEndScreenUpdate.Tick += new EventHandler(this.tmrEndScreenUpdate_Tick);

			// 
			// tmrSoftBomb
			// 
			this.tmrSoftBomb.Interval = 1000;
			this.tmrSoftBomb.Tick += new System.EventHandler(this.tmrSoftBomb_Tick);

			// 
			// tmrSoftFire
			// 
			this.tmrSoftFire.Tick += new System.EventHandler(this.tmrSoftFire_Tick);

			//
			// frmMain
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(240, 320);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Location = new System.Drawing.Point(0, 0);
			this.Name = "frmMain";
			this.Text = "G-Invaders";
			this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.frmMain_MouseUp);
			this.Paint += new PaintEventHandler(this.frmMain_Paint);
			this.Closed += new System.EventHandler(this.frmMain_Closed);
			this.LostFocus += new System.EventHandler(this.frmMain_LostFocus);
			this.GotFocus += new System.EventHandler(this.frmMain_GotFocus);
			this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.frmMain_MouseDown);
			this.KeyPress += new KeyPressEventHandler(frmMain_KeyPress);
			this.KeyUp += new System.Windows.Forms.KeyEventHandler(frmMain_KeyUp);
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(frmMain_KeyDown);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// One rotation event from the nav sensor. Events are ignored while the game timer is off
		/// or another fire mode is chosen.
		/// </summary>
		void myNavSensor_Rotated(double rotationsPerSecond, double radialDelta)
		{
			if (!tmrUpdate.Enabled || Settings.FireMode != (int)FireModes.HTC) return;

			// radialDelta is a fraction of a turn, so 0.25 adds π/2 radians.
			myCurrentRadians += radialDelta * Math.PI * 2;
			Variables.RPS = rotationsPerSecond;
			int t = Environment.TickCount;
			// Turning one way (negative speed) fires a missile, at most once per 100 ms, and
			// clears any bomb arming.
			if (!Variables.GalaxyFreed && rotationsPerSecond < 0 && (t - LastRPS)>100)
			{
				fireMissile();
				LastRPS = t;
				Variables.FullR = 0;			// Be sure to turn off RPS flag
			}

			// Turning the other way adds one to FullR per event. updateGame fires a bomb once
			// FullR reaches 15, and LastFullR then blocks new arming for one second.
			if (!Variables.GalaxyFreed && rotationsPerSecond > 0 && (t - LastFullR)>1000 && Variables.Bombs > 0)
			{
				Variables.FullR++;
			}
		}

		#region Disposal

		private void frmMain_Disposed(object sender, EventArgs e)
		{
			// mySensor is nulled after disposal so a second Disposed event does not dispose it
			// again.
			if (mySensor != null)
			{
				mySensor.Dispose();
				mySensor = null;
			}
			if (myNavSensor != null) myNavSensor.Dispose();
		}

		#endregion

		Bitmap getBitmapResource(string name)
		{
			
			// The resource name is the configured prefix plus the file name, and it must match the
			// embedded name exactly.
			string fullname = Settings.ImageResourceLoc + name;
			Stream s = assembly.GetManifestResourceStream(fullname);
			

			return new Bitmap(s);
		}
		void initPlayField()
		{
			// An empty background file name selects a plain colour field; otherwise the image is
			// loaded from resources.
			if (Settings.BackgroundImageFilename.Length == 0) 
			{

				playField = new PlainPlayField(Settings.BackgroundColor);
			}
			else
			{

				Bitmap backImage = getBitmapResource(Settings.BackgroundImageFilename);
				playField = new ImagePlayField(backImage);
			}
			// backBuffer must already exist here; init creates it before calling this method.
			using (Graphics g = Graphics.FromImage(backBuffer))
			{
				playField.Clear(g);
			}
			this.Invalidate(); 
		}
		void initBackgroundStars()
		{
			BackgroundStarSprites.Clear();
			// One star sprite is made per configured star, each placed inside the current client
			// rectangle.
			for (int i = 0; i < Settings.NoOfBackgroundStars; ++i) 
			{
				BackgroundStarSprites.Add( new BackgroundStarSprite(this.ClientRectangle) );
			}
			playField.GameSpriteLists.Add(BackgroundStarSprites);
		}
		void initShipAndMissiles()
		{
			
			PlayerSprites.Clear();
			
			ship = new ShipSprite(getBitmapResource(Settings.ShipImageFilename), GameArea);
			PlayerSprites.Add(ship);
			
			// The static ScriptedSprite.ship lets ScriptedSprite code reach the current ship
			// without being handed a reference.
			ScriptedSprite.ship = ship;

			playField.GameSpriteLists.Add(PlayerSprites);
			 
		}
		/// <summary>
		/// Builds the seven levels of Variables.CurrentGalaxy (0 to 9) and appends that galaxy's
		/// name to sNextGalaxy. Because of that append, it must run only once per form. In galaxies
		/// 0 to 7 the seventh level gets finalOpponents; in 8 and 9 it gets the full alien set.
		/// </summary>
		void initGameLevels()
		{
			
			gameLevels.Clear();
			switch (Variables.CurrentGalaxy)
			{
				case 0: gameLevels.Add( Galaxy01.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy01.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy01.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy01.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy01.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy01.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy01.Level07(finalOpponents, GameArea) );
					this.sNextGalaxy += "Sombrero Galaxy";

					break;
				case 1: gameLevels.Add( Galaxy02.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy02.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy02.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy02.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy02.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy02.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy02.Level07(finalOpponents, GameArea) );
					this.sNextGalaxy += "Pinwheel Galaxy";

					break;
				case 2: gameLevels.Add( Galaxy03.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy03.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy03.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy03.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy03.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy03.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy03.Level07(finalOpponents, GameArea) );
					this.sNextGalaxy += "Whirlpool Galaxy";

					break;
				case 3: gameLevels.Add( Galaxy04.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy04.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy04.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy04.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy04.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy04.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy04.Level07(finalOpponents, GameArea) );
					this.sNextGalaxy += "Blackeye Galaxy";

					break;
				case 4: gameLevels.Add( Galaxy05.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy05.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy05.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy05.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy05.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy05.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy05.Level07(finalOpponents, GameArea) );
					this.sNextGalaxy += "Bode's Galaxy";

					break;
				case 5: gameLevels.Add( Galaxy06.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy06.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy06.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy06.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy06.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy06.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy06.Level07(finalOpponents, GameArea) );
					this.sNextGalaxy += "Centaurus A";

					break;
				case 6: gameLevels.Add( Galaxy07.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy07.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy07.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy07.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy07.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy07.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy07.Level07(finalOpponents, GameArea) );
					this.sNextGalaxy += "Andromeda Nebula";

					break;
				case 7: gameLevels.Add( Galaxy08.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy08.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy08.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy08.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy08.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy08.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy08.Level07(finalOpponents, GameArea) );
					this.sNextGalaxy += "Small Magellanic Cloud";

					break;
				case 8: gameLevels.Add( Galaxy09.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy09.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy09.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy09.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy09.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy09.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy09.Level07(alienBitmaps, GameArea) );
					this.sNextGalaxy += "Large Magellanic Cloud";

					break;
				case 9: gameLevels.Add( Galaxy10.Level01(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy10.Level02(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy10.Level03(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy10.Level04(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy10.Level05(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy10.Level06(alienBitmaps, GameArea) );
					gameLevels.Add( Galaxy10.Level07(alienBitmaps, GameArea) );
					this.sNextGalaxy += "Milky Way";

					break;
			}
		}
		/// <summary>
		/// Prepares a new form for play. Variables.CurrentLevel is raised by one, so a fresh game
		/// at 0 becomes level 1. Only galaxy 0, level 1 or below, shows the start screen. Every
		/// other case builds the ship and levels and enables tmrUpdate, which MyMother takes as the
		/// signal to call newGame.
		/// </summary>
		void init() {
			// Reset Closed and ship lives
			Variables.Closed=false;
			int i;

			// Clears the pickup slots so NextShieldWeaponIndex sees them all as free.
			for (i = 0; i < Settings.MaxShieldWeapons; i++) 
			{
				this.ShieldWeapon[i] = null;
				
			}
			for (i = 0; i < Settings.MaxAlienSprites; i++) 
			{
				// Alien bitmaps left from earlier play are disposed before their slots are
				// cleared.
				if (Variables.AlienSprites[i] != null)
				{
					Variables.AlienSprites[i].SpriteAnimatedBitmap.SpriteBitmap.Dispose();
					Variables.AlienSprites[i].ExplosionAnimatedBitmap.SpriteBitmap.Dispose();
				}
				
				Variables.AlienSprites[i] = null;
			}
			Variables.CurrentLevel ++;
			this.sNextLevel = "Level " + Convert.ToString(Variables.CurrentLevel);
			// The back buffer matches the client size set in the constructor; all later drawing
			// goes into it.
			backBuffer = new Bitmap(this.ClientSize.Width, this.ClientSize.Height);

			// Loads alien01.png to alien06.png; the file names are built from the loop counter.
			for (i = 1; i <= 6; i++) 
			{
				Bitmap bmpTemp = getBitmapResource("alien0" + Convert.ToString(i) + ".png");
				this.alienBitmaps.Add(bmpTemp);
			}
			this.final01 = getBitmapResource("final01.png");
			this.ShieldBitmap = getBitmapResource("shield.png");
			this.ScoreBitmap = getBitmapResource("score.png");
			this.ShotsBitmap = getBitmapResource("missiles.png");
			this.WeaponBitmap = getBitmapResource("weapon.png");
			this.BombBitmap = getBitmapResource("bomb.png");
			this.BombFlyBitmap = getBitmapResource("bomb_fly.png");
			this.helperBitmap = getBitmapResource("helper.png");
			this.finalOpponents.Add(final01);
			this.alienBitmaps.Add(final01);
			
			initPlayField();
			initBackgroundStars();

			if (Variables.CurrentGalaxy == 0 && Variables.CurrentLevel <= 1) 
			{
				tmrStartScreenUpdate.Enabled = true;
			}
			else 
			{
				initShipAndMissiles();
				initGameLevels();
				tmrUpdate.Enabled = true;				
			}
		}
		/// <summary>
		/// Always clears the back buffer, even for a null level, then detaches each wave's sprite
		/// list so the play field stops holding the old aliens.
		/// </summary>
		void removeLevel(GameLevel level) {
			using (Graphics g = Graphics.FromImage(backBuffer))
			{
				playField.Clear(g);
			}
			if (level == null) return;

			foreach(AttackWave wave in level.Waves) 
			{
				playField.GameSpriteLists.Remove(wave.Sprites);
			}

		}
		/// <summary>
		/// Snapshots ship and score state into LastVariables before the level starts. SaveGame
		/// writes this snapshot, so a saved game resumes at the start of the level, not mid-fight.
		/// </summary>
		void activateLevel(GameLevel level) {
			if (level == null) return;

			LastVariables.ShipWeaponColor=ship.WeaponColor.Color;
			LastVariables.ShipWeaponDamage=ship.WeaponDamage;
			LastVariables.ShipWeaponType=ship.SType;
			LastVariables.ShipHitCount=ship.hitCount;
			LastVariables.ShipLives=ship.Lives;
			LastVariables.Score=Variables.Score;
			LastVariables.Bombs=Variables.Bombs;
			LastVariables.BombsBonus=Variables.BombsBonus;
			LastVariables.ShieldCount=Variables.ShieldCount;
			LastVariables.WeaponCount=Variables.WeaponCount;
			LastVariables.IsHelperShip=Variables.IsHelperShip;

			level.ResetLevel();

			foreach(AttackWave wave in level.Waves) 
			{
				playField.GameSpriteLists.Add(wave.Sprites);
			}

		}
		/// <summary>
		/// Starts play at level Variables.CurrentLevel of the current galaxy. The ship's weapon,
		/// hits and lives come back from Variables, where LeaveGalaxy or a loaded save left them.
		/// </summary>
		void newGame() {
			updateScoreDisplay();
			removeLevel(currentLevel);

			// Maps the overall level number to a slot in the galaxy. For example, level 9 gives i
			// = 8 % 7 = 1, the second level. Level 7 gives i = 6 and (6 + 1) % 7 == 0, so
			// LastLevel is set.
			int i=Variables.CurrentLevel-1;
			if (i>0) 
			{
				i=i%7;
				if ((i+1)%7==0) 
				{
					LastLevel=true;
				}
			}
			currentLevel = gameLevels[i] as GameLevel;
			currentLevel.ResetLevel();
			ship.Reset();
			ship.hitCount=Variables.ShipHitCount;
			ship.WeaponDamage=Variables.WeaponDamage;
			ship.WeaponColor=Variables.WeaponColor;
			ship.SType=Variables.WeaponType;
			ship.Lives=Variables.ShipLives;
			ship.SpriteAnimatedBitmap.RowNo=ship.hitCount;
			
			activateLevel(currentLevel);
			state = GameStates.playing;

			// A helper carried over in Variables is created once, or brought back if it is
			// invisible, and then linked to the ship.
			if (Variables.IsHelperShip)
			{
				if (helper == null)
				{
					helper = new HelperSprite(this.helperBitmap, GameArea, ship, this);
					PlayerSprites.Add(helper);
					ship.helper=helper;
				}
				else if (helper != null && helper.State == ShipSpriteStates.invisible)
				{
					helper.ship=ship;
					helper.BoundingRectangle = GameArea;
					helper.Reset();
					PlayerSprites.Add(helper);
					ship.helper = helper;
				}

			}


		}
		/// <summary>
		/// Moves to the next level in gameLevels. Past the last one, GalaxyFreed is set, which
		/// stops firing and starts the fly-off sequence in updateGame.
		/// </summary>
		void levelUp() {
			
			removeLevel(currentLevel);


			
			int i=gameLevels.IndexOf(currentLevel);
			i++;
			// Alien slots are dropped before the next level fills them, and GC.Collect below then
			// reclaims the old sprites.
			for (int j = 0; j < Settings.MaxAlienSprites; j++) 
			{
				Variables.AlienSprites[j] = null;
			}

			if (i == gameLevels.Count) 
			{
				Variables.GalaxyFreed = true;
			} 
			else 
			{
				currentLevel = gameLevels[i] as GameLevel;
				
				activateLevel(currentLevel);
			}
			System.GC.Collect();
		}

		/// <summary>
		/// Runs once per tick after the level is cleared and drives the NextLevel countdown. At -1
		/// it starts a 60-tick banner, and when that reaches 0 it calls levelUp.
		/// </summary>
		void checkLevelStatus() {
			if (this.currentLevel.LevelComplete() && !Variables.GalaxyFreed) 
			{
				if (this.NextLevel == -1 && this.LastLevel == false)
				{
					Variables.CurrentLevel++;
					NextLevel=60;
					sNextLevel = "Level " + Convert.ToString(Variables.CurrentLevel);
					LastVariables.ShipWeaponColor=ship.WeaponColor.Color;
					LastVariables.ShipWeaponDamage=ship.WeaponDamage;
					LastVariables.ShipWeaponType=ship.SType;
					LastVariables.ShipHitCount=ship.hitCount;
					LastVariables.ShipLives=ship.Lives;
					LastVariables.Score=Variables.Score;
					LastVariables.Bombs=Variables.Bombs;
					LastVariables.BombsBonus=Variables.BombsBonus;
					LastVariables.ShieldCount=Variables.ShieldCount;
					LastVariables.WeaponCount=Variables.WeaponCount;
					LastVariables.IsHelperShip=Variables.IsHelperShip;
					// A level number that is a multiple of 7 is the last of its galaxy; for
					// example, level 14 is the seventh level of galaxy 1.
					if (Variables.CurrentLevel > 0 && Variables.CurrentLevel % 7 == 0 ) 
					{
						LastLevel=true;
					}
				} 
				else 
					if (this.NextLevel == -1 && this.LastLevel == true)
				 {
					NextLevel = 60;
					// After the final level, the banner turns "You reached the ..." into "You
					// saved the ...", and saving is blocked for the rest of this form.
					sNextLevel = sNextGalaxy.Replace("reached", "saved");
					DontSave=true;
				} 
				else if (this.NextLevel == 0) 
				{
					this.levelUp();
					this.NextLevel = -1;
				}
			}

		}

		void updateScoreDisplay() 
		{
			return; 
		}

		/// <summary>
		/// Moves missiles that have left the game area back to the pool and scores hits. It also
		/// tests alien missiles against the ship and helper. Alien missiles are checked in the same
		/// loop, so only slots below Settings.MaxMissiles are examined, and AlienMissile needs at
		/// least that many slots.
		/// </summary>
		void checkMissile() {
			int x=0,y=0;

			//Check our missiles first
			for (int i=0; i<Settings.MaxMissiles; i++) 
			{
				// Our missiles
				if (missile[i] != null && missile[i].State == MissileSpriteStates.flying) 
				{
					x = missile[i].SpriteRectangle.X;
					y = missile[i].SpriteRectangle.Y;
					// A missile is out only once it is fully past the left or top edge (x below
					// minus its width), or its corner is past the right or bottom edge.
					if (x < -missile[i].SpriteRectangle.Width || y < -missile[i].SpriteRectangle.Height || 
						x > this.GameArea.Width || y > this.GameArea.Height) 
					{
						missile[i].State = MissileSpriteStates.loaded;
						PlayerSprites.Remove(missile[i]);
					}
					else 
					{
						// A positive value is a hit's score. A value ending in 0 (such as 30) adds
						// 30 and gives a 2-in-10 pickup chance. Any other value (such as 51) adds
						// 50 and always drops a pickup. A value of -1 only takes the missile off
						// the sprite list.
						int value = currentLevel.CheckForHitScore(missile[i]);
						if (value > 0) 
						{
							if (value % 10 == 0) 
							{
								AddShieldWeapon(x, y, false);
								this.UpdateScore(value);
							}
							else 
							{
								AddShieldWeapon(x, y, true);
								this.UpdateScore(value-1);
							}
							updateScoreDisplay();
						}
						else if (value ==-1)
						{
							PlayerSprites.Remove(missile[i]);
						}

					}
				}

				// Alien missiles
				if (AlienMissile[i] != null && AlienMissile[i].State == MissileSpriteStates.flying) 
				{
					x = AlienMissile[i].SpriteRectangle.X;
					y = AlienMissile[i].SpriteRectangle.Y;
					if (x < -AlienMissile[i].SpriteRectangle.Width || y < -AlienMissile[i].SpriteRectangle.Height || 
						x > this.GameArea.Width || y > this.GameArea.Height) 
					{
						AlienMissile[i].State = MissileSpriteStates.loaded;
						PlayerSprites.Remove(AlienMissile[i]);
					}
					else 
					{
						if (ship.SpriteRectangle.IntersectsWith(AlienMissile[i].SpriteRectangle) && ship.State==ShipSpriteStates.alive)
						{
							// A hit that does not destroy the ship still lowers its weapon by one
							// step.
							if (!ship.HitHasKilled(AlienMissile[i].MissilePower)) 
							{
								ship.WeaponDown();
							}
							AlienMissile[i].State = MissileSpriteStates.loaded;
							PlayerSprites.Remove(AlienMissile[i]);
						}
						// The helper soaks up an alien missile for one point of damage, whatever
						// the missile's power.
						if (helper != null && helper.State == ShipSpriteStates.alive && helper.SpriteRectangle.IntersectsWith(AlienMissile[i].SpriteRectangle))
						{
							AlienMissile[i].State = MissileSpriteStates.loaded;
							helper.HitHasKilled(1);
							PlayerSprites.Remove(AlienMissile[i]);
						}
					}
				}
			}

			//Cross check our bombs
			for (int i=0; i<Settings.MaxBombs; i++) 	
			{
				// Bombs back in the loaded state are removed and their slots nulled, so fireBomb
				// builds a fresh sprite next time.
				if (bombs[i] != null && bombs[i].State == BombSpriteStates.loaded) 
				{
					PlayerSprites.Remove(bombs[i]);
					bombs[i]=null;
				}
			}
		}
		/// <summary>
		/// Tries to drop a shield or weapon pickup at (x, y). random.Next(1, 11) returns 1 to 10,
		/// so the normal limit of 2 gives a 20% chance, and the full limit of 20 always drops.
		/// Shield and weapon are then picked 50/50.
		/// </summary>
		void AddShieldWeapon(int x, int y, bool full) 
		{
			int i = NextShieldWeaponIndex ();
			// NextShieldWeaponIndex returns -1 when every pickup is still visible, and then
			// nothing is dropped.
			if (i >= 0) 
			{
				System.Random random = new Random();
				int ran = 2;
				if (full)
				{
					ran = 20;
				}
				
				if (random.Next(1, 11) <= ran)
				{
					if (ShieldWeapon[i]==null)
					{
						if (random.Next(1, 3) == 1) 
						{
							ShieldWeapon[i] = new ShieldWeaponSprite(this.ShieldBitmap, GameArea);
							ShieldWeapon[i].SType=ShieldSpriteType.shield;
						}
						else 
						{
							ShieldWeapon[i] = new ShieldWeaponSprite(this.WeaponBitmap, GameArea);
							ShieldWeapon[i].SType=ShieldSpriteType.weapon;
						}
					}
					else { 
						// A reused slot is taken off the sprite list and reset before getting its
						// new bitmap, so it is never listed twice.
						PlayerSprites.Remove(ShieldWeapon[i]);
						ShieldWeapon[i].Reset();
						if (random.Next(1, 3) == 1) 
						{
							ShieldWeapon[i].SpriteAnimatedBitmap=new AnimatedBitmap(this.ShieldBitmap);
							ShieldWeapon[i].SType=ShieldSpriteType.shield;
						}
						else 
						{
							ShieldWeapon[i].SpriteAnimatedBitmap=new AnimatedBitmap(this.WeaponBitmap);
							ShieldWeapon[i].SType=ShieldSpriteType.weapon;
						}
					}
					ShieldWeapon[i].Show(x,y);
					PlayerSprites.Add(ShieldWeapon[i]);
				}
			}
		}
		/// <summary>
		/// The level checks ship and helper collisions first; then pickups are collected. An
		/// exploded ship with lives left is reset into the hit state, one animation frame back.
		/// </summary>
		void checkShip() {
			currentLevel.CheckForShipCollide(ship, helper, this);
			checkShieldWeaponUp();
			if (this.ship.State == ShipSpriteStates.exploded) 
			{
				ship.Reset();
				ship.State=ShipSpriteStates.hit;
				ship.SpriteAnimatedBitmap.FrameNo-=1;
			}
			// Set Dead flag
			if (this.ship.State == ShipSpriteStates.invisible && ship.Lives <= 0)
			{

				state = GameStates.attract; 
				GoToHighScore();
			}

		}
		/// <summary>
		/// Passes bomb damage on to the current level; fireBomb hands this form to each bomb it
		/// launches.
		/// </summary>
		public void CheckForBomb(int Damage) {
			currentLevel.CheckForBomb(Damage);
		}
		/// <summary>
		/// Collects pickups touched by the ship or a live helper, and retires pickups that have
		/// left the game area.
		/// </summary>
		void checkShieldWeaponUp() {
			for (int i=0; i<Settings.MaxShieldWeapons; i++) 
			{
				if (ShieldWeapon[i] != null && ShieldWeapon[i].State == ShieldSpriteState.alive) 
				{
					if (ship.SpriteRectangle.IntersectsWith(ShieldWeapon[i].SpriteRectangle) || (helper != null && helper.State == ShipSpriteStates.alive && helper.SpriteRectangle.IntersectsWith(ShieldWeapon[i].SpriteRectangle)))
					{
						if (ShieldWeapon[i].SType==ShieldSpriteType.weapon)
						{
							ship.WeaponUp();
							UpdateScore(10);
							sConsole="Weapon Upgrade (+10)";
							int iConsole=NextConsoleIndex();
							Variables.Console[iConsole]=sConsole;
							Variables.ConsoleInt[iConsole]=Settings.ConsoleInt;
							// WeaponCount only grows while there is no active helper. Each
							// multiple of Settings.NewHelperEveryW then creates or revives one;
							// with a value of 5, the fifth weapon pickup would bring a helper.
							if (helper == null || (helper != null && helper.State == ShipSpriteStates.invisible))
							{
								Variables.WeaponCount=Variables.WeaponCount+1;
							}
							if (Variables.WeaponCount % Settings.NewHelperEveryW ==0) 
							{
								if (helper == null) 
								{
									helper = new HelperSprite(this.helperBitmap, GameArea, ship, this);
									sConsole="New helper ship";
									iConsole=NextConsoleIndex();
									Variables.Console[iConsole]=sConsole;
									Variables.ConsoleInt[iConsole]=Settings.ConsoleInt;
									PlayerSprites.Add(helper);
									Variables.IsHelperShip=true;
									ship.helper=helper;
								}
								else if (helper != null && helper.State == ShipSpriteStates.invisible)
								{
									PlayerSprites.Remove(helper);
									helper.Reset();
									sConsole="New helper ship";
									iConsole=NextConsoleIndex();
									Variables.Console[iConsole]=sConsole;
									Variables.ConsoleInt[iConsole]=Settings.ConsoleInt;
									PlayerSprites.Add(helper);
									Variables.IsHelperShip=true;
									ship.helper=helper;
								}
							}
						}
						else 
						{
							ship.ShieldUp();
							UpdateScore(10);
							sConsole="Shield Upgrade (+10)";
							int iConsole=NextConsoleIndex();
							Variables.Console[iConsole]=sConsole;
							Variables.ConsoleInt[iConsole]=Settings.ConsoleInt;
							Variables.ShieldCount=Variables.ShieldCount+1;
							// Each multiple of Settings.NewShipEveryShield shield pickups gives an
							// extra life.
							if (Variables.ShieldCount % Settings.NewShipEveryShield ==0) 
							{
								sConsole="Extra ship";
								iConsole=NextConsoleIndex();
								Variables.Console[iConsole]=sConsole;
								Variables.ConsoleInt[iConsole]=Settings.ConsoleInt;
								ship.Lives++;
							}
						}
						ShieldWeapon[i].GetBonus();
						PlayerSprites.Remove(ShieldWeapon[i]);
					}
					// Pickups that fall below the game area or drift off either side become
					// invisible, which frees their slot for AddShieldWeapon.
					if (ShieldWeapon[i].SpriteRectangle.Y > this.GameArea.Height || (ShieldWeapon[i].SpriteRectangle.X + ShieldWeapon[i].SpriteRectangle.Width) < 0 || ShieldWeapon[i].SpriteRectangle.X > this.GameArea.Width)
					{
						ShieldWeapon[i].State=ShieldSpriteState.invisible;
						PlayerSprites.Remove(ShieldWeapon[i]);
					}
				}
			}

		}
		void updateShipPosition() { 
			// Once the galaxy is freed and its delay has run out, updateGame flies the ship up on
			// its own, so tilt is ignored.
			if (Variables.GalaxyFreed && Variables.GalaxyFreedi<1)
			{
				return;
			}
			int t = Environment.TickCount;
			// The raw reading has the calibration offsets from the start form removed, then is
			// scaled by dots per metre over the sensitivity to give pixels. myDPM stays 0 until
			// the first paint, so tilt has no effect before that.
			GVector g = mySensor.GetGVector();
			g.X -= StartMother.CalX;
			g.Y -= StartMother.CalY;
			g.Z -= StartMother.CalZ;
			g = g.Scale(myDPM / Variables.Sensitivity);

			ApplyDevicePhysics(g, t - myLastPaint);
			ApplyScreenBounds();
			myLastPaint = t;
		}

		/// <summary>
		/// Position moves by the old velocity before velocity takes the new acceleration. For
		/// example, 200 px/s over 50 ms moves 10 px. A tilt value of 6 over 60 ms then adds 0.6
		/// px/s.
		/// </summary>
		void ApplyDevicePhysics(GVector gVector, int millisecondsElapsed)
		{
			this.ship.XUpdateValue += ship.XVelocity * millisecondsElapsed / 1000d;
			this.ship.YUpdateValue += ship.YVelocity * millisecondsElapsed / 1000d;
			if (helper != null && helper.State == ShipSpriteStates.alive) 
			{
				// The live helper moves by the same truncated step as the ship, so the two stay in
				// formation.
				helper.SpriteRectangle.X += (int)(ship.XVelocity * millisecondsElapsed / 1000d);
				helper.SpriteRectangle.Y += (int)(ship.YVelocity * millisecondsElapsed / 1000d);
			}
			this.ship.XVelocity += gVector.X * millisecondsElapsed / 600d;
			this.ship.YVelocity += gVector.Y * millisecondsElapsed / 600d;
		}

		/// <summary>
		/// Keeps the ship's update position between half the sprite size and the game area size
		/// minus half. For example, with a 240-px-wide area and a 20-px ship, X is kept within 10
		/// to 230. Velocity on a clamped axis is zeroed so the ship stops rather than pushing
		/// against the edge.
		/// </summary>
		void ApplyScreenBounds()
		{
			int screenRight = GameArea.Width - ship.SpriteRectangle.Width / 2;
			int screenBottom = GameArea.Height - ship.SpriteRectangle.Height / 2;
			int screenLeft = ship.SpriteRectangle.Width / 2;
			int screenTop = ship.SpriteRectangle.Height  / 2;
			if (this.ship.XUpdateValue < screenLeft)
			{
				this.ship.XVelocity = 0;
				this.ship.XUpdateValue = screenLeft;
			}
			else if (this.ship.XUpdateValue > screenRight)
			{
				this.ship.XVelocity = 0;
				this.ship.XUpdateValue = screenRight;
			}
			if (this.ship.YUpdateValue < screenTop)
			{
				this.ship.YVelocity = 0;
				this.ship.YUpdateValue = screenTop;
			}
			else if (this.ship.YUpdateValue > screenBottom)
			{
				this.ship.YVelocity = 0;
				this.ship.YUpdateValue = screenBottom;
			}
		}
		/// <summary>
		/// Returns the first empty or loaded slot. When every missile is flying it returns 0, and
		/// slot 0's missile is taken over.
		/// </summary>
		int NextMissileIndex() 
		{
			for (int i = 0; i < Settings.MaxMissiles; i++) 
			{
				if (missile[i] == null || missile[i].State == MissileSpriteStates.loaded)
					return i;
			}
			return 0;
		}
		int NextBombIndex() 
		{
			for (int i = 0; i < Settings.MaxBombs; i++) 
			{
				if (bombs[i] == null || bombs[i].State == BombSpriteStates.loaded)
					return i;
			}
			return 0;
		}

		/// <summary>
		/// There are 40 console message slots; a slot is free when null or empty, and when all are
		/// full slot 0 is overwritten.
		/// </summary>
		int NextConsoleIndex() 
		{
			for (int i = 0; i < 40; i++) 
			{
				if (Variables.Console[i] == null || Variables.Console[i].Length < 1 || Variables.Console[i]=="")
					return i;
			}
			return 0;
		}
		int NextAlienMissileIndex() 
		{
			for (int i = 0; i < Settings.MaxAlienMissiles; i++) 
			{
				if (AlienMissile[i] == null || AlienMissile[i].State == MissileSpriteStates.loaded)
					return i;
			}
			return 0;
		}
		/// <summary>
		/// Unlike the other slot finders it returns -1 when nothing is free, and callers must check
		/// for it.
		/// </summary>
		int NextShieldWeaponIndex() 
		{
			for (int i = 0; i < Settings.MaxShieldWeapons; i++) 
			{
				if (ShieldWeapon[i] == null || ShieldWeapon[i].State == ShieldSpriteState.invisible)
					return i;
			}
			return -1;
		}

		/// <summary>
		/// A bomb costs one bomb and 100 points. It is a 12 × 12 sprite with power 20, launched
		/// from the ship's top-left corner. With no bombs left nothing happens.
		/// </summary>
		void fireBomb() 
		{
			if (Variables.Bombs < 1)
			{
				return;
			}

			int i = NextBombIndex();
			if (bombs[i] == null) 
			{
				bombs[i] = new BombSprite(this.BombFlyBitmap, new Rectangle(0,0,12,12), this.GameArea);
			}
			else { 	
				PlayerSprites.Remove(bombs[i]);
				bombs[i].Reset();
				bombs[i].SpriteAnimatedBitmap=new AnimatedBitmap(this.BombFlyBitmap);
				bombs[i].SpriteRectangle=new Rectangle(0,0,12,12);
			}
			bombs[i].MissilePower=20;
			int x = ship.SpriteRectangle.X;
			int y = ship.SpriteRectangle.Y;
			bombs[i].Fire(x, y, this.GameArea, this);
			PlayerSprites.Add(bombs[i]);
			Variables.Bombs--;
			UpdateScore(-100);
			sConsole="Bomb fired (-100)";
			int iConsole=NextConsoleIndex();
			Variables.Console[iConsole]=sConsole;
			Variables.ConsoleInt[iConsole]=Settings.ConsoleInt;


		}

		/// <summary>
		/// Launches one player missile. dam 1 or 2 picks the small or large weapon rectangle, and
		/// the power is dam × WeaponDamage. div is what the missile counts against the shot budget
		/// in GetMissiles; side shots pass 0 and cost nothing.
		/// </summary>
		public void fireIt(int x, int y, int xplus, int  yplus, int div, int dam) 
		{ 
			int i = NextMissileIndex();
			if (dam == 1) ship.WeaponRect=ship.WeaponRect1;
			if (dam == 2) ship.WeaponRect=ship.WeaponRect2;
			if (missile[i] == null) 
			{
				missile[i] = new MissileSprite(this.ship.WeaponColor, ship.WeaponRect, this.GameArea);
			}
			else { 	
				PlayerSprites.Remove(missile[i]);
				missile[i].Reset();
				missile[i].missileBrush=ship.WeaponColor;
				missile[i].SpriteRectangle=ship.WeaponRect;
			}
			missile[i].MissileDivide=div;
			missile[i].MissilePower=dam * ship.WeaponDamage;
			missile[i].Fire(x, y, xplus, yplus);
			PlayerSprites.Add(missile[i]);
			// ScriptedSprite.missile always refers to the most recently fired missile.
			ScriptedSprite.missile=missile[i];
		}
		/// <summary>
		/// Alien fire patterns. Any positive shot count fires one orange shot from the bottom
		/// centre of the alien. -1 fires 8 shots from the four edge midpoints and four quarter
		/// points. -2 doubles the edge shots, 5 px apart, for 12. -3 also doubles the diagonal
		/// shots, 10 px apart, for 16. Any other value fires nothing.
		/// </summary>
		public void AlienFireIt(Rectangle SpriteRectangle, int dam, int shots) 
		{
			if (shots > 0)
			{
				int i = NextAlienMissileIndex();
				int x = SpriteRectangle.X + SpriteRectangle.Width / 2;
				int y = SpriteRectangle.Y + SpriteRectangle.Height - 6;
				// Shots whose origin is outside the game area are dropped, not launched.
				if (x < 0 || y < 0 || y > this.GameArea.Height || x >= this.GameArea.Width) return;
				if (AlienMissile[i] == null) 
				{
					AlienMissile[i] = new MissileSprite(new SolidBrush(Color.Orange), new Rectangle(0,0,6,6), this.GameArea);
				}
				else { 	
					PlayerSprites.Remove(AlienMissile[i]);
					AlienMissile[i].Reset();
					AlienMissile[i].missileBrush=new SolidBrush(Color.Orange);
					AlienMissile[i].SpriteRectangle=new Rectangle(0,0,6,6);
					AlienMissile[i].BoundingRectangle=GameArea;
				}
				AlienMissile[i].fireSound=Variables.fireAlienSound;
				AlienMissile[i].MissileDivide=1;
				AlienMissile[i].MissilePower=dam;
				AlienMissile[i].Fire(x, y, 0 , -1);
				PlayerSprites.Add(AlienMissile[i]);
			}

			else if (shots==-1)
			{
				int x = SpriteRectangle.X;
				int y = SpriteRectangle.Y;
				int xx = SpriteRectangle.Width;
				int yy = SpriteRectangle.Height;

				x = SpriteRectangle.X;
				y = SpriteRectangle.Y + yy/2;
				// Only the first shot of each burst gets div 1; the rest pass 0.
				AlienFireIt(x, y , -1, 0, dam, 1);
				
				x = SpriteRectangle.X + xx;
				y = SpriteRectangle.Y + yy/2;
				AlienFireIt(x, y , 1, 0, dam, 0);

				x = SpriteRectangle.X + xx/2;
				y = SpriteRectangle.Y;
				AlienFireIt(x, y , 0 , 1, dam, 0);

				x = SpriteRectangle.X + xx/2;
				y = SpriteRectangle.Y + yy;
				AlienFireIt(x, y , 0, -1, dam, 0);

				x = SpriteRectangle.X + xx/4;
				y = SpriteRectangle.Y + yy/4;
				AlienFireIt(x, y , -1, 1, dam, 0);

				x = SpriteRectangle.X + (3*xx)/4;
				y = SpriteRectangle.Y + (yy)/4;
				AlienFireIt(x, y , 1, 1, dam, 0);

				x = SpriteRectangle.X + (3*xx)/4;
				y = SpriteRectangle.Y + (3*yy)/4;
				AlienFireIt(x, y , 1, -1, dam, 0);

				x = SpriteRectangle.X + (xx)/4;
				y = SpriteRectangle.Y + (3*yy)/4;
				AlienFireIt(x, y , -1, -1, dam, 0);
			}

			else if (shots==-2)
			{
				int x = SpriteRectangle.X;
				int y = SpriteRectangle.Y;
				int xx = SpriteRectangle.Width;
				int yy = SpriteRectangle.Height;

				x = SpriteRectangle.X;
				y = SpriteRectangle.Y + yy/2;
				AlienFireIt(x, y + 5, -1, 0, dam, 1);
				AlienFireIt(x, y -5, -1, 0, dam, 0);
				
				x = SpriteRectangle.X + xx;
				y = SpriteRectangle.Y + yy/2;
				AlienFireIt(x, y -5, 1, 0, dam, 0);
				AlienFireIt(x, y +5, 1, 0, dam, 0);

				x = SpriteRectangle.X + xx/2;
				y = SpriteRectangle.Y;
				AlienFireIt(x+5, y , 0 , 1, dam, 0);
				AlienFireIt(x-5, y , 0 , 1, dam, 0);

				x = SpriteRectangle.X + xx/2;
				y = SpriteRectangle.Y + yy;
				AlienFireIt(x-5, y , 0, -1, dam, 0);
				AlienFireIt(x+5, y , 0, -1, dam, 0);

				x = SpriteRectangle.X + xx/4;
				y = SpriteRectangle.Y + yy/4;
				AlienFireIt(x, y , -1, 1, dam, 0);

				x = SpriteRectangle.X + (3*xx)/4;
				y = SpriteRectangle.Y + (yy)/4;
				AlienFireIt(x, y , 1, 1, dam, 0);

				x = SpriteRectangle.X + (3*xx)/4;
				y = SpriteRectangle.Y + (3*yy)/4;
				AlienFireIt(x, y , 1, -1, dam, 0);

				x = SpriteRectangle.X + (xx)/4;
				y = SpriteRectangle.Y + (3*yy)/4;
				AlienFireIt(x, y , -1, -1, dam, 0);
			}

			else if (shots==-3)
			{
				int x = SpriteRectangle.X;
				int y = SpriteRectangle.Y;
				int xx = SpriteRectangle.Width;
				int yy = SpriteRectangle.Height;

				x = SpriteRectangle.X;
				y = SpriteRectangle.Y + yy/2;
				AlienFireIt(x, y + 5, -1, 0, dam, 1);
				AlienFireIt(x, y -5, -1, 0, dam, 0);
				
				x = SpriteRectangle.X + xx;
				y = SpriteRectangle.Y + yy/2;
				AlienFireIt(x, y -5, 1, 0, dam, 0);
				AlienFireIt(x, y +5, 1, 0, dam, 0);

				x = SpriteRectangle.X + xx/2;
				y = SpriteRectangle.Y;
				AlienFireIt(x+5, y , 0 , 1, dam, 0);
				AlienFireIt(x-5, y , 0 , 1, dam, 0);

				x = SpriteRectangle.X + xx/2;
				y = SpriteRectangle.Y + yy;
				AlienFireIt(x+5, y , 0, -1, dam, 0);
				AlienFireIt(x-5, y , 0, -1, dam, 0);

				x = SpriteRectangle.X + xx/4;
				y = SpriteRectangle.Y + yy/4;
				AlienFireIt(x, y , -1, 1, dam, 0);
				AlienFireIt(x -10, y , -1, 1, dam, 0);

				x = SpriteRectangle.X + (3*xx)/4;
				y = SpriteRectangle.Y + (yy)/4;
				AlienFireIt(x, y , 1, 1, dam, 0);
				AlienFireIt(x + 10, y , 1, 1, dam, 0);

				x = SpriteRectangle.X + (3*xx)/4;
				y = SpriteRectangle.Y + (3*yy)/4;
				AlienFireIt(x, y , 1, -1, dam, 0);
				AlienFireIt(x + 10, y , 1, -1, dam, 0);

				x = SpriteRectangle.X + (xx)/4;
				y = SpriteRectangle.Y + (3*yy)/4;
				AlienFireIt(x, y , -1, -1, dam, 0);
				AlienFireIt(x - 10, y , -1, -1, dam, 0);
			}

		}


		/// <summary>
		/// Launches one alien missile from (x, y) in the direction (xplus, yplus), with power dam
		/// and divide div. Origins outside the game area are ignored.
		/// </summary>
		public void AlienFireIt(int x, int y, int xplus, int  yplus, int dam, int div)
		{
			if (x < 0 || y < 0 || y > this.GameArea.Height || x >= this.GameArea.Width) return;
			
			int i = NextAlienMissileIndex();
			if (AlienMissile[i] == null) 
			{
				AlienMissile[i] = new MissileSprite(new SolidBrush(Color.Orange), new Rectangle(0,0,6,6), this.GameArea);
			}
			else { 	
				PlayerSprites.Remove(AlienMissile[i]);
				AlienMissile[i].Reset();
				AlienMissile[i].missileBrush=new SolidBrush(Color.Orange);
				AlienMissile[i].SpriteRectangle=new Rectangle(0,0,6,6);
			}
			AlienMissile[i].fireSound=Variables.fireAlienSound;
			AlienMissile[i].MissileDivide=div;
			AlienMissile[i].MissilePower=dam;
			AlienMissile[i].Fire(x, y, xplus , yplus);
			PlayerSprites.Add(AlienMissile[i]);

		}

		/// <summary>
		/// Positive amounts are added one point at a time, so every multiple of
		/// Settings.BombEveryPoints passed along the way is seen. BombsBonus records scores that
		/// have already paid out. If that setting were 1000, a score going 990 → 1010 would earn a
		/// bomb. Firing it drops the score to 910, and climbing back past 1000 would give no second
		/// bomb.
		/// </summary>
		void UpdateScore(int i) 
		{
			if (Variables.Score + i >= 0 && i>0) 
			{
				for (int j=1; j<= i; j++)
				{
					Variables.Score++;
					if (Variables.Score>0 && Variables.Score%Settings.BombEveryPoints == 0) 
					{
						if (Variables.BombsBonus.Count>0)
						{
							bool found=false;
							foreach (int iBonus in Variables.BombsBonus)
							{
								if (iBonus==Variables.Score)
								{
									found=true;
								}
							}
							if (found==false)
							{
								Variables.BombsBonus.Add(Variables.Score);
								Variables.Bombs++;
								sConsole="Bomb received";
								int iConsole=NextConsoleIndex();
								Variables.Console[iConsole]=sConsole;
								Variables.ConsoleInt[iConsole]=Settings.ConsoleInt;
							}
						}
						else
						{
							Variables.BombsBonus.Add(Variables.Score);
							Variables.Bombs++;
							sConsole="Bomb received";
							int iConsole=NextConsoleIndex();
							Variables.Console[iConsole]=sConsole;
							Variables.ConsoleInt[iConsole]=Settings.ConsoleInt;
						}
					}
				}
			}
			else if (Variables.Score + i >= 0 && i < 0)
			{
				Variables.Score+=i;
			}
			else
			{
				// A deduction larger than the score leaves it at 0.
				Variables.Score=0;
			}
		}

		/// <summary>
		/// Fires the ship's current weapon pattern only while playing and while GetMissiles shows
		/// free budget. Every pattern costs one point, however many shots it fires.
		/// </summary>
		void fireMissile() {

			if (this.state == GameStates.playing) 
			{
				if (this.GetMissiles() <= 0) return;
				
				switch (ship.SType) 
				{
					case ShipWeaponTypes.a1: 
						// The centre shot is centred on the ship and starts just above its top
						// edge.
						fireIt(ship.SpriteRectangle.X + ship.SpriteRectangle.Width / 2 - ship.WeaponRect1.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect.Height, 0, 1, 1, 1);
						UpdateScore(-1);
						break; 
					case ShipWeaponTypes.a2: 
						fireIt(ship.SpriteRectangle.X + ship.SpriteRectangle.Width / 2 - ship.WeaponRect2.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect2.Height, 0, 1, 1, 2);
						UpdateScore(-1);
						break; 
					case ShipWeaponTypes.a3: 
						fireIt(ship.SpriteRectangle.X + ship.SpriteRectangle.Width / 2 - ship.WeaponRect.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect.Height, 0, 1, 1, 1);
						// Patterns a3 to a5 add two side shots from the ship's thirds, angled out
						// with xplus -1 and 1. They pass div 0, so a three-shot volley uses one
						// unit of budget.
						fireIt(ship.SpriteRectangle.X + ship.SpriteRectangle.Width / 3 - ship.WeaponRect.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect.Height, -1, 1, 0, 1);
						fireIt(ship.SpriteRectangle.X + 2 * (ship.SpriteRectangle.Width / 3) - ship.WeaponRect.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect.Height, 1, 1, 0, 1);
						UpdateScore(-1);
						break; 
					case ShipWeaponTypes.a4: 
						fireIt(ship.SpriteRectangle.X + ship.SpriteRectangle.Width / 2 - ship.WeaponRect2.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect2.Height, 0, 1, 1, 2);
						fireIt(ship.SpriteRectangle.X + ship.SpriteRectangle.Width / 3 - ship.WeaponRect.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect.Height, -1, 1, 0, 1);
						fireIt(ship.SpriteRectangle.X + 2 * (ship.SpriteRectangle.Width / 3) - ship.WeaponRect.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect.Height, 1, 1, 0, 1);
						UpdateScore(-1);
						break; 
					case ShipWeaponTypes.a5: 
						fireIt(ship.SpriteRectangle.X + ship.SpriteRectangle.Width / 2 - ship.WeaponRect2.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect2.Height, 0, 1, 1, 2);
						fireIt(ship.SpriteRectangle.X + ship.SpriteRectangle.Width / 3 - ship.WeaponRect2.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect2.Height, -1, 1, 0, 2);
						fireIt(ship.SpriteRectangle.X + 2 * (ship.SpriteRectangle.Width / 3) - ship.WeaponRect2.Width / 2, ship.SpriteRectangle.Y - ship.WeaponRect2.Height, 1, 1, 0, 2);
						UpdateScore(-1);
						break; 
				}
			}
		}

		private void keyPress(char key) 
		{
		}

		/// <summary>
		/// One frame: game logic first, then the galaxy fly-off, then drawing into the back buffer
		/// and invalidating the form. Nothing runs once Variables.Closed is set.
		/// </summary>
		void updateGame() {

			if (Variables.Closed)
			{
				return;
			}
			switch (state) 
			{
				case GameStates.playing:
					updateShipPosition();
					checkMissile();
					checkShip();
					checkLevelStatus();
					break;
				case GameStates.attract: 
					
					break;
			}
			// After the galaxy is freed, GalaxyFreedi counts down to 0 while the ship is still on
			// screen, which delays the fly-off.
			if (Variables.GalaxyFreed && ship.SpriteRectangle.Y >= -ship.SpriteRectangle.Height - 10)
			{
				Variables.GalaxyFreedi--;
				if (Variables.GalaxyFreedi <1)
				{
					Variables.GalaxyFreedi=0;
				}
			}

			if (Variables.GalaxyFreed && Variables.GalaxyFreedi<1)
			{
				// The ship then climbs 7 px per tick. Once it is more than its height plus 10 px
				// above the top, GalaxyFreedi keeps falling, and at -30 (about 1.5 s) the galaxy
				// is left.
				ship.YUpdateValue-=7;
				if (ship.SpriteRectangle.Y < -ship.SpriteRectangle.Height - 10)
				{
					Variables.GalaxyFreedi--;
				}
				if (Variables.GalaxyFreedi<=-30)
				{
					// Leaving may close this form and dispose the back buffer, so nothing more is drawn.
					LeaveGalaxy();
					return;
				}
			}
			if (backBuffer != null) 
			{
				using (Graphics g = Graphics.FromImage(backBuffer))
				{
					int i=GetMissiles();
					string sLevel="";
					string sGalaxy="";
					// The level banner text is passed only while its countdown runs; reaching 0
					// here sets -1, which checkLevelStatus uses to start the next change.
					if (NextLevel>0)
					{
						NextLevel--;
						sLevel=sNextLevel;
					}
					else if (NextLevel == 0)
					{
						NextLevel=-1;
					}
					if (NextGalaxy>0)
					{
						NextGalaxy--;
						sGalaxy=sNextGalaxy;
					}
					// If this tick stopped the game timer, for example by going to the high-score
					// form, the frame is not drawn.
					if (!tmrUpdate.Enabled)
					{
						return;
					}
					// The health bar fraction is the hits left over the limit; a limit of 10 with
					// 3 hits gives 0.7. The level banner is a 36-px band at mid height, with the
					// galaxy banner in the band just above it.
					playField.UpdateGame
						(g, new Rectangle(0, 0, backBuffer.Width, backBuffer.Height), ScoreArea, i, this.ship, this.ScoreBitmap, this.ShotsBitmap, this.BombBitmap, Convert.ToDouble(ship.HitLimit - ship.hitCount)/Convert.ToDouble(ship.HitLimit), 
						sLevel, new Rectangle(0, GameArea.Height/2 -18, GameArea.Width, 36),
						sGalaxy, new Rectangle(0, GameArea.Height/2 -54, GameArea.Width, 36),
						this);
					// Fifteen arming steps from the sensor, keys or soft button fire a bomb and
					// start the one-second lockout kept in LastFullR.
					if (Variables.FullR >= 15)
					{
						fireBomb();
						LastFullR = Environment.TickCount;
						Variables.FullR = 0;
					}
				}
			}
			this.Invalidate();
		}

		/// <summary>
		/// Draws one start-screen frame for tmrStartScreenUpdate.
		/// </summary>
		private void UpdateStartScreen() 
		{
			if (Variables.Closed)
			{
				return;
			}
			if (backBuffer != null) 
			{
				using (Graphics g = Graphics.FromImage(backBuffer))
				{
					playField.UpdateStartScreen(g, this.ClientRectangle);
				}
				this.Invalidate();
			}
		}

		/// <summary>
		/// Draws one end-screen frame for tmrEndScreenUpdate.
		/// </summary>
		private void UpdateEndScreen() 
		{
			if (Variables.Closed)
			{
				return;
			}
			if (backBuffer != null) 
			{
				using (Graphics g = Graphics.FromImage(backBuffer))
				{
					playField.UpdateEndScreen(g, this.ClientRectangle);
				}
				this.Invalidate();
			}
		}

		/// <summary>
		/// Shot budget left: Settings.MaxShots minus the MissileDivide of each flying missile. For
		/// example, a budget of 5 with two centre shots in flight gives 3. A result of 0 or less
		/// blocks firing.
		/// </summary>
		private int GetMissiles() {
			int i=0;
			for (int j = 0; j < Settings.MaxMissiles; j++) 
			{
				if (missile[j] != null && missile[j].State == MissileSpriteStates.flying) {
					i+=missile[j].MissileDivide;
				}
			}
			return Settings.MaxShots-i;
		}

		/// <summary>
		/// Stops only the game timer; the start and end screen timers keep running.
		/// </summary>
		private void pauseGame() {
			this.tmrUpdate.Enabled = false;
		}
	
		/// <summary>
		/// myLastPaint is reset so the first step after a pause does not see the whole pause as
		/// elapsed time and throw the ship across the screen.
		/// </summary>
		private void resumeGame() {
			if (!this.tmrStartScreenUpdate.Enabled) 
			{
				this.myLastPaint = Environment.TickCount;
				this.tmrUpdate.Enabled = true;
			}
		}

		/// <summary>
		/// Left empty so the form is not erased before frmMain_Paint copies the whole back buffer
		/// over it.
		/// </summary>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			// Do nothing!
		}

		private void frmMain_Paint(object sender, PaintEventArgs e)
		{
			// Dots per metre are computed once, on the first paint, because a device context is
			// needed; until then tilt does nothing.
			if (myDPM == 0)
			{
				// Screen resolution in dots per inch (LOGPIXELSX), converted to dots per meter
				IntPtr hdc = e.Graphics.GetHdc();
				myDPM = GetDeviceCaps(hdc, 88);
				myDPM *= 39.3700787;
				e.Graphics.ReleaseHdc(hdc);
			}
			// Outside the start screen, the soft Missile and Bomb buttons are drawn into the back
			// buffer on every paint. When the fire mode is not Soft01 their rectangles are empty
			// and nothing is drawn.
			if (!this.tmrStartScreenUpdate.Enabled) 
			{
				using (Graphics g = Graphics.FromImage(backBuffer))
				{
					g.FillRectangle(Brushes.Black, SoftBomb);
					g.FillRectangle(Brushes.Black, SoftFire);
					StringFormat format = new StringFormat();
					format.Alignment = StringAlignment.Center;
					format.LineAlignment = StringAlignment.Center;
					Font font = new Font(FontFamily.GenericSansSerif, 12F, FontStyle.Regular);
					SolidBrush brush = new SolidBrush(Color.WhiteSmoke);
					g.DrawString("Missile", font, brush, SoftFire, format);
					g.DrawString("Bomb", font, brush, SoftBomb, format);
					format.Dispose(); font.Dispose(); brush.Dispose();
				}
			}
			if (backBuffer != null) 
			{
				// The pause menu is drawn into the back buffer itself: the whole screen is
				// darkened at alpha 64, and each button box is darkened again at 128. pauseGame
				// then stops updateGame, so the menu stays until the game resumes.
				if (isMenu)
				{
					Bitmap overlay = new Bitmap(FullArea.Width, FullArea.Height);
					Graphics gxBack = Graphics.FromImage(backBuffer);
					using (Graphics gxOverlay = Graphics.FromImage(overlay))
					{
						gxBack = DoAlpha(gxOverlay, gxBack, FullArea, FullArea, 64);
						gxBack = DoAlpha(gxOverlay, gxBack, rectResume, FullArea, 128);
						gxBack = DoAlpha(gxOverlay, gxBack, rectNewGame, FullArea, 128);
						gxBack = DoAlpha(gxOverlay, gxBack, rectSave, FullArea, 128);
						gxBack = DoAlpha(gxOverlay, gxBack, rectExit, FullArea, 128);
					}
					StringFormat format = new StringFormat();
					format.Alignment = StringAlignment.Center;
					format.LineAlignment = StringAlignment.Center;
					Font font = new Font(FontFamily.GenericSansSerif, 12F, FontStyle.Regular);
					SolidBrush brush = new SolidBrush(Color.WhiteSmoke);
					Font bold = new Font(FontFamily.GenericSansSerif, 14F, FontStyle.Bold);
					gxBack.DrawString("Pause", bold, Brushes.Red, rectPause, format);
					gxBack.DrawString("Resume", font, brush, rectResume, format);
					gxBack.DrawString("New Game", font, brush, rectNewGame, format);
					gxBack.DrawString("Save Game", font, brush, rectSave, format);
					gxBack.DrawString("Exit Game", font, brush, rectExit, format);
					overlay.Dispose(); gxBack.Dispose(); format.Dispose(); font.Dispose(); bold.Dispose(); brush.Dispose();
					pauseGame();
				}
				e.Graphics.DrawImage(backBuffer, 0, 0);
			}
		}

		/// <summary>
		/// Darkens destRect of gxDest by blending in the black-filled srcRect from gxSrc with a
		/// constant alpha; 64 of 255 is about a quarter. AlphaFormat 0 makes AlphaBlend ignore
		/// per-pixel alpha. gxDest is returned so calls can be chained.
		/// </summary>
		private Graphics DoAlpha(Graphics gxSrc, Graphics gxDest, Rectangle destRect, Rectangle srcRect, int Alpha)
		{
			gxSrc.FillRectangle(Brushes.Black, srcRect);
			IntPtr hdcDest = gxDest.GetHdc();
			IntPtr hdcSrc = gxSrc.GetHdc();
			BlendFunction blendFunction = new BlendFunction();
			blendFunction.BlendOp = 0;
			blendFunction.BlendFlags = 0;
			blendFunction.SourceConstantAlpha = (byte)Alpha;
			blendFunction.AlphaFormat = 0;
			PlatformAPIs.AlphaBlend(hdcDest, destRect.X, destRect.Y, destRect.Width, destRect.Height, hdcSrc, srcRect.X, srcRect.Y, srcRect.Width, srcRect.Height, blendFunction);
			gxSrc.ReleaseHdc(hdcSrc);
			gxDest.ReleaseHdc(hdcDest);
			return gxDest;
		}

		private void tmrUpdate_Tick(object sender, EventArgs e)
		{
			updateGame();
		}

		/// <summary>
		/// Clearing _fExitAppOnClose lets the start form close this form without frmMain_Closed
		/// ending the application.
		/// </summary>
		private void mnuExit_Click(object sender, EventArgs e)
		{
			pauseGame();
			this._fExitAppOnClose=false;
			StartMother.Show();
			StartMother.CloseMain(this);
		}

		void frmMain_KeyPress(object sender, KeyPressEventArgs e) 
		{
		}

		/// <summary>
		/// Must be called once after construction, because it sets every layout rectangle and then
		/// starts play. multi is 2 on screens wider than 320 px. For example, a 480 × 640 client in
		/// Soft01 mode gets a game area 495 px high, a score strip from 495 to 570, and 70-px
		/// buttons from 570 to 640.
		/// </summary>
		public void MyMother(frmStart frm)
		{
			this.StartMother=frm;
			int multi=1;
			Rectangle rcClient=this.ClientRectangle;
			if (rcClient.Width>320)
			{
				multi=2;
			}
			this.GameArea.Width=this.ClientRectangle.Width;
			this.GameArea.Height=this.ClientRectangle.Height-75;
			if (Settings.FireMode == (int)FireModes.Soft01  )
				this.GameArea.Height-=35*multi;
			this.FullArea.Width=this.ClientRectangle.Width;
			this.FullArea.Height=this.ClientRectangle.Height;
			this.ScoreArea.Width=this.ClientRectangle.Width;
			this.ScoreArea.Height=75;
			this.ScoreArea.X=0;
			this.ScoreArea.Y=this.GameArea.Height;
			if (Settings.FireMode == (int)FireModes.Soft01) 
			{
				this.SoftFire.Width=this.ClientRectangle.Width/2;
				this.SoftFire.Height=35*multi;
				this.SoftFire.X=this.ClientRectangle.Width/2;
				this.SoftFire.Y=this.ClientRectangle.Height-35*multi;
				this.SoftBomb=this.SoftFire;
				this.SoftBomb.X=0;
			}
			// The pause menu stacks below a 35·multi title band: Resume, New Game, Save and Exit
			// are half the screen wide, centred, with a 10·multi gap between them. With multi 2
			// their tops fall at 150, 240, 330 and 420.
			this.rectPause.Y=30*multi;
			this.rectPause.Width=this.FullArea.Width;
			this.rectPause.Height=35*multi;
			this.rectResume=this.rectPause;
			this.rectResume.Width=this.rectResume.Width/2;
			this.rectResume.X=this.FullArea.Width/4;
			this.rectResume.Y+=this.rectPause.Height+10*multi;
			this.rectNewGame=this.rectResume;
			this.rectNewGame.Y+=this.rectResume.Height+10*multi;
			this.rectSave=this.rectNewGame;
			this.rectSave.Y+=this.rectNewGame.Height+10*multi;
			this.rectExit=this.rectSave;
			this.rectExit.Y+=this.rectSave.Height+10*multi;
			init();
			// tmrUpdate is enabled only when init skipped the start screen; the start screen calls
			// newGame itself later.
			if (this.tmrUpdate.Enabled == true)
			{
				newGame();
			}
		}

		private void frmMain_Closed(object sender, System.EventArgs e)
		{

			// Closed makes any timer tick still queued return at once before the bitmaps below are
			// disposed.
			Variables.Closed=true;
			pauseGame();
			base.Dispose();
			// Disposes alien bitmaps in the first 255 slots of Variables.AlienSprites and clears
			// them.
			for (int i=0; i<255; i++) 
			{
				if (Variables.AlienSprites[i] != null)
				{
					Variables.AlienSprites[i].SpriteAnimatedBitmap.SpriteBitmap.Dispose();
				}
				Variables.AlienSprites[i] = null;
			}
			if (BombBitmap!=null) 
			{
				BombBitmap.Dispose();
			}
			if (BombFlyBitmap!=null) 
			{
				BombFlyBitmap.Dispose();
			}
			if (ShotsBitmap!=null) 
			{
				ShotsBitmap.Dispose();
			}
			if (final01!=null) 
			{
				final01.Dispose();
			}
			if (ShieldBitmap!=null) 
			{
				ShieldBitmap.Dispose();
			}
			if (ScoreBitmap!=null) 
			{
				ScoreBitmap.Dispose();
			}
			if (WeaponBitmap!=null) 
			{
				WeaponBitmap.Dispose();
			}
			if (helperBitmap!=null) 
			{
				helperBitmap.Dispose();
			}
			foreach (Bitmap tmpBitmap in this.alienBitmaps) 
			{
				if (tmpBitmap!=null) 
				{
					tmpBitmap.Dispose();
				}
			}
			if (backBuffer!=null) 
			{
				backBuffer.Dispose();
			}
			// Only a close that no navigation path prepared for ends the application.
			if (_fExitAppOnClose)
			{
				Application.Exit();
			}
		}

		private void frmMain_LostFocus(object sender, EventArgs e)
		{
			// When the menu is open the game is already paused, so there is nothing to do.
			if (!isMenu)
			{
				pauseGame();
			}
		}

		private void frmMain_GotFocus(object sender, EventArgs e)
		{
			// Velocities are zeroed so drift built up before focus was lost does not carry over on
			// return.
			if (!this.tmrStartScreenUpdate.Enabled) 
			{
				this.ship.YVelocity = 0;
				this.ship.XVelocity = 0;
				myLastPaint = Environment.TickCount;
				this.resumeGame();
			}
		}

		// Gets the next Galaxy
		private void LeaveGalaxy()
		{
			if (Variables.CurrentGalaxy >= 9 ) 
			{
				tmrUpdate.Enabled = false;
				tmrEndScreenUpdate.Enabled = true;
			}
			else 
			{
				pauseGame();
				Variables.WeaponColor=ship.WeaponColor;
				Variables.WeaponDamage=ship.WeaponDamage;
				Variables.WeaponType=ship.SType;
				Variables.ShipHitCount=ship.hitCount;
				Variables.ShipLives=ship.Lives;
				Variables.CurrentGalaxy++;
				this._fExitAppOnClose=false;
				StartMother.Show();
				StartMother.NextGalaxy(this);
			}
		}

		/// <summary>
		/// Tick counters for the start and end screens. They are never reset, so each form shows
		/// each screen at most once.
		/// </summary>
		int StartScreenInt;
		int EndScreenInt;
		private void tmrStartScreenUpdate_Tick(object sender, EventArgs e)
		{
			UpdateStartScreen();
			StartScreenInt++;
			// At 50 ms per tick the start screen ends itself after 400 ticks (20 s).
			if (StartScreenInt * tmrStartScreenUpdate.Interval >= 20000 ) 
			{
				tmrStartScreenUpdate.Enabled = false;
				initShipAndMissiles();
				initGameLevels();
				this.tmrUpdate.Enabled = true;
				myLastPaint = Environment.TickCount;
				this.newGame();
			}
		}

		private void tmrEndScreenUpdate_Tick(object sender, EventArgs e)
		{
			UpdateEndScreen();
			EndScreenInt++;
			// The end screen lasts 100 ticks (5 s) before the high-score form opens.
			if (EndScreenInt * tmrEndScreenUpdate.Interval >= 5000 ) 
			{
				tmrEndScreenUpdate.Enabled = false;
				GoToHighScore();
			}
		}

		/// <summary>
		/// Stops every timer and sets Closed, so no further frames run, then hands off to a new
		/// high-score form linked to this form and the start form.
		/// </summary>
		private void GoToHighScore()
		{
			Variables.Closed=true;
			tmrUpdate.Enabled = false;
			tmrStartScreenUpdate.Enabled = false;
			tmrEndScreenUpdate.Enabled = false;
			this._fExitAppOnClose=false;
			frmHighscore HighscoreForm=new frmHighscore();
			HighscoreForm.MyMother(this, StartMother);
			HighscoreForm.Activate();
			HighscoreForm.Visible = true;
		}

		/// <summary>
		/// On the start screen a tap skips straight into the game. While playing, releasing a soft
		/// button stops its auto-fire or bomb arming and clears FullR, so a bomb needs the button
		/// held through all 15 steps. Any other tap opens the pause menu. Inside the menu the 10 ×
		/// 10 area around the tap is tested against each button, and a tap outside them resumes.
		/// </summary>
		private void frmMain_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (tmrStartScreenUpdate.Enabled) 
			{
				tmrStartScreenUpdate.Enabled = false;
				initShipAndMissiles();
				initGameLevels();
				this.newGame();
				this.tmrUpdate.Enabled = true;
				myLastPaint = Environment.TickCount;
			} 
			else 
			{
				Rectangle rectTap = new Rectangle(e.X-5, e.Y-5, 10, 10);
				if (!isMenu) 
				{
					if (this.tmrSoftFire.Enabled) 
					{
						this.tmrSoftFire.Enabled = false;
						Variables.FullR = 0;
					}
					else if (this.tmrSoftBomb.Enabled) 
					{
						this.tmrSoftBomb.Enabled = false;
						Variables.FullR = 0;
					}
					else 
					{
						isMenu = true;
					}
				}
				else 
				{
					if (rectTap.IntersectsWith(rectExit))
					{
						pauseGame();
						this._fExitAppOnClose=false;
						StartMother.Show();
						StartMother.CloseMain(this);
						
					} 
					else if (rectTap.IntersectsWith(rectNewGame))
					{
						pauseGame();
						this._fExitAppOnClose=false;
						StartMother.Show();
						// New Game clears all progress in Variables before the start form builds a
						// fresh form.
						Variables.Reset();
						StartMother.NextGalaxy(this);
						
					} 
					else if (rectTap.IntersectsWith(rectSave))
					{
						int iSaveGame=SaveGame();
						switch (iSaveGame)
						{
							case -1: MessageBox.Show("Your ship has to be visible to save the game!");
								break;
							case -2: MessageBox.Show("You don't have enough lives!");
								break;
							case -3: MessageBox.Show("Saving at this point is not possible!");
								break;
							case 1: MessageBox.Show("Game saved!");
								break;
						}
					} 
					else 
					{
						isMenu = false;
						resumeGame();
					}
				}
			}
		// Both soft-button timers are always stopped after a release.
		tmrSoftBomb.Enabled=false;
		tmrSoftFire.Enabled=false;
		}
	
		/// <summary>
		/// Writes the save file and returns a status code. -1 means the ship is not alive, -2 means
		/// its lives are negative, and -3 means the galaxy's final level is already cleared; 1
		/// means the file was written.
		/// </summary>
		private int SaveGame()
		{
			if (this.ship.State != ShipSpriteStates.alive)
			{
				return -1;
			}
			else if (ship.Lives < 0)
			{
				return -2;
			}
			else if (DontSave)
			{
				return -3;
			}
			else 
			{
				// The record is semicolon-separated: header, version, weapon colour, damage and
				// type, hit count, lives, galaxy, score, level, bombs, bonus list, shield count,
				// weapon count, helper flag, max shots and alien shield. Ship and score fields
				// come from the LastVariables snapshot taken at level start, while galaxy and
				// level are current.
				string sData="SaveGame; " + Settings.Version + ";";
				if (LastVariables.ShipWeaponColor == Color.Yellow)
				{
					sData+="yellow;";
				}
				else if (LastVariables.ShipWeaponColor == Color.Lime)
				{
					sData+="lime;";
				}
				else 
				{
					// Any weapon colour other than yellow or lime is saved as red.
					sData+="red;";
				}
			 
				sData+=Convert.ToString(LastVariables.ShipWeaponDamage)+";";
				if (LastVariables.ShipWeaponType == ShipWeaponTypes.a1)
				{
					sData+="1;";
				}
				else if (LastVariables.ShipWeaponType == ShipWeaponTypes.a2)
				{
					sData+="2;";
				}
				else if (LastVariables.ShipWeaponType == ShipWeaponTypes.a3)
				{
					sData+="3;";
				}
				else if (LastVariables.ShipWeaponType == ShipWeaponTypes.a4)
				{
					sData+="4;";
				}
				else if (LastVariables.ShipWeaponType == ShipWeaponTypes.a5)
				{
					sData+="5;";
				}
			
				sData+=Convert.ToString(LastVariables.ShipHitCount)+";";
				sData+=Convert.ToString(LastVariables.ShipLives)+";";
				sData+=Convert.ToString(Variables.CurrentGalaxy)+";";
				sData+=Convert.ToString(LastVariables.Score)+";";
				sData+=Convert.ToString(Variables.CurrentLevel)+";";
				sData+=Convert.ToString(LastVariables.Bombs)+";";
				// Bomb bonus scores are joined with commas, for example "1000,2000"; an empty list
				// is saved as 0.
				if (LastVariables.BombsBonus.Count > 0)
				{
					int i=0;
					foreach (int iBonus in LastVariables.BombsBonus)
					{
						i++;
						sData+=Convert.ToString(iBonus);
						if (i < LastVariables.BombsBonus.Count)
						{
							sData+=",";
						}
					}
				}
				else
				{
					sData+="0";
				}
				sData+=";";
				sData+=Convert.ToString(LastVariables.ShieldCount)+";";
				sData+=Convert.ToString(LastVariables.WeaponCount)+";";
				if (LastVariables.IsHelperShip==true)
				{
					sData+="true;";
				}
				else
				{
					sData+="false;";
				}
				sData+=Convert.ToString(Settings.MaxShots)+";";
				sData+=Convert.ToString(Settings.AlienShield)+";";
				// The StreamWriter replaces any earlier save, writing savegame.dat next to the
				// assembly as one encrypted line.
				TextWriter tw = new StreamWriter(StartupPath+"/savegame.dat");
				// write a line of text to the file
				sData=Crypto.encrypt3des(sData, Settings.SaveKeySeed);
				tw.WriteLine(sData);
				// close the stream
				tw.Close();
				return 1;
			}
		}

		/// <summary>
		/// Every frame is drawn here first; frmMain_Paint copies it to the screen in one step.
		/// </summary>
		private Bitmap backBuffer;
		BasePlayField playField;

		GameLevel currentLevel;

		ShipSprite ship;
		HelperSprite helper;

		Bitmap helperBitmap;

		private GameStates state = GameStates.attract;

		/// <summary>
		/// In the GPS fire mode the Up key fires, sharing the 100-ms limit on LastRPS with the nav
		/// sensor. Each Down key event, including key repeats, adds one arming step, and releasing
		/// Down clears them.
		/// </summary>
		private void frmMain_KeyDown(object sender, KeyEventArgs e) 
		{

			if (e.KeyCode == Keys.Up) 
			{
				int t = Environment.TickCount;
				if (Settings.FireMode == (int)FireModes.GPS && !Variables.GalaxyFreed && (t - LastRPS)>100)
				{
						fireMissile();
						LastRPS = t;
						Variables.FullR = 0;			// Be sure to turn off RPS flag
				}
			}	
			else if (e.KeyCode == Keys.Down) 
			{
				int t = Environment.TickCount;
				if (Settings.FireMode == (int)FireModes.GPS && !Variables.GalaxyFreed && (t - LastFullR)>1000 && Variables.Bombs > 0)
				{
					Variables.FullR++;
				}
			}	
		}

		private void frmMain_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Down) 
			{
				if (Settings.FireMode == (int)FireModes.GPS)
				{
					Variables.FullR = 0;
				}
			}
		}

		/// <summary>
		/// Only the Soft01 fire mode uses these buttons. Touching the bomb button starts arming
		/// ticks, with a 1-ms first interval so arming begins at once. Touching the fire button
		/// fires straight away and keeps firing every 100 ms until release.
		/// </summary>
		private void frmMain_MouseDown(object sender, MouseEventArgs e)
		{
			if (Settings.FireMode != (int)FireModes.Soft01)
			{
				return;
			}
			Rectangle rectTap = new Rectangle(e.X-5, e.Y-5, 10, 10);
			if (rectTap.IntersectsWith(SoftBomb))
			{
				this.tmrSoftBomb.Interval=1;
				this.tmrSoftBomb.Enabled = true;
			}
			else if (rectTap.IntersectsWith(SoftFire))
			{
				this.tmrSoftFire_Tick(new Object(), new EventArgs());
				this.tmrSoftFire.Enabled = true;
			}
		}
		// Variables
		public Rectangle GameArea;
		/// <summary>
		/// A 75-px strip directly below GameArea, passed to the play field when each frame is
		/// drawn.
		/// </summary>
		public Rectangle ScoreArea;
		public Rectangle FullArea;
		/// <summary>
		/// The soft button rectangles are set only in Soft01 mode; otherwise they stay empty.
		/// </summary>
		public Rectangle SoftFire;
		public Rectangle SoftBomb;


		Bitmap ShieldBitmap;
		Bitmap WeaponBitmap;
		Bitmap ScoreBitmap;
		

		Bitmap ShotsBitmap;
		
		Bitmap BombBitmap;

		Bitmap BombFlyBitmap;

		Bitmap final01;

		/// <summary>
		/// Pause menu boxes laid out in MyMother, drawn in frmMain_Paint and hit-tested in
		/// frmMain_MouseUp.
		/// </summary>
		Rectangle rectPause, rectExit, rectNewGame, rectResume, rectSave;
		
		private Sensors.HTCNavSensor myNavSensor = null;
		/// <summary>
		/// Running total of nav sensor rotation; one full turn adds 2π.
		/// </summary>
		private double myCurrentRadians = 0;
		/// <summary>
		/// Tick of the last bomb fired from an arming count; arming is locked for 1000 ms after it.
		/// </summary>
		private int LastFullR;


		/// <summary>
		/// Screen dots per metre: the dpi from GetDeviceCaps times 39.37 inches per metre. It stays
		/// 0 until the first paint.
		/// </summary>
		private double myDPM;

		/// <summary>
		/// Every tick after the first forces a 100-ms interval; FullR is cleared so firing cancels
		/// bomb arming.
		/// </summary>
		private void tmrSoftFire_Tick(Object sender, EventArgs e)
		{
			tmrSoftFire.Interval=100;
			if (Settings.FireMode == (int)FireModes.Soft01 && !Variables.GalaxyFreed)
			{
				fireMissile();
				Variables.FullR = 0;			// Be sure to turn off RPS flag
			}
		}

		/// <summary>
		/// Adds one arming step every 100 ms while the bomb button is held and bombs remain;
		/// fifteen steps (about 1.5 s) fire a bomb.
		/// </summary>
		private void tmrSoftBomb_Tick(Object sender, EventArgs e)
		{
			tmrSoftBomb.Interval=100;
			if (Settings.FireMode == (int)FireModes.Soft01 && !Variables.GalaxyFreed && Variables.Bombs > 0)
			{
				Variables.FullR++;
			}
		}

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.MainMenu mainMenu1;


		// The main timer used to control the game update and (ultimately) the game's framerate
		private System.Windows.Forms.Timer tmrUpdate;
		private System.Windows.Forms.Timer tmrStartScreenUpdate;
		private System.Windows.Forms.Timer tmrEndScreenUpdate;
		private System.Windows.Forms.Timer tmrSoftBomb;
		private System.Windows.Forms.Timer tmrSoftFire;

		/// <summary>
		/// True while the pause menu is shown; frmMain_Paint pauses the game on every paint until a
		/// tap clears it.
		/// </summary>
		private bool isMenu = false;
		private frmStart StartMother;
		/// <summary>
		/// Set when the galaxy's final level is cleared, and nothing in this form clears it again.
		/// </summary>
		private bool DontSave=false;
		/// <summary>
		/// Set once the level in play is the seventh of the galaxy; checkLevelStatus then shows the
		/// galaxy-saved banner instead of a next-level one.
		/// </summary>
		private bool LastLevel=false;

	}
}
