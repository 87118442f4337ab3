/*
 * Holds game-wide settings as static members of one class: constants for resource names, counts
 * and limits, and mutable static fields that the options dialog writes and the level builders
 * read. AlienShield multiplies every alien shield in the galaxy levels, so its value when a level
 * is built sets that level's difficulty. The static constructor prepares a shared ImageAttributes
 * that treats the background colour as transparent.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace GInvaders
{
	/// <summary>
	/// Class holding all game settings, including:
	/// - some logical constants
	/// - resource locations (xml files can later override those)
	/// - some default values
	/// </summary>
	public class Settings
	{
		//logical constants
		public const string Version = "0.8.1";
		public const string ImageResourceLoc = "GInvaders.gfx.";
		public const string SoundResourceLoc = "GInvaders.sfx.";

		//resource locations
		public const string BackgroundImageFilename = "";
		public const int NoOfBackgroundStars = 10;
		public const int NoOfColoredBackgroundStars = 0;
		public const string ShipImageFilename = "ship.png";
		public const string ExplosionImageFilename = "explosion.png";
		public const string DestroyedSound = "explosion.wav";
		public const string ShotSound = "shot.wav";
		public const string AlienShotSound = "shot_alien.wav";

		//some default configuration values
		public static bool Debug = false;
		public static bool DebugShowInfo = false;
		public static readonly Color BackgroundColor = Color.FromArgb(06, 08, 62);
		/// <summary>
		/// The transparent colour equals the background colour, so pixels of that colour in a
		/// sprite let the background show through.
		/// </summary>
		public static readonly Color TransparentColor = Color.FromArgb(06, 08, 62);
		public static readonly ImageAttributes TransparentAttributes;
		public static bool PlaySound = true;
		public static int MaxShots = 10;
		/// <summary>
		/// The options dialog keeps this between 1 (easy) and 4 (expert).
		/// </summary>
		public static int AlienShield = 2;
		/// <summary>
		/// Used as an index into the options dialog's fire list, so 1 selects its second entry; it
		/// must stay in 0 to 2.
		/// </summary>
		public static int FireMode = 1;

		//some other game constants
		public const int GalaxyCount = 10;
		public const int MaxAlienSprites = 255;
		public const int MaxMissiles = 240;
		public const int MaxAlienMissiles = 240;
		public const int MaxShieldWeapons = 20;
		public const int MaxBombs = 40;
		public const int BombEveryPoints = 500;
		public const int NewShipEveryShield = 25;
		public const int NewHelperEveryW = 10;
		public const int MaxConsole = 1000;
		public const int ConsoleInt = 40;
		
		//online scores
		public static String OnlineUser = "";
		public static String OnlinePass = "";
		public const string SaveKeySeed = "SAVE_KEY_SEED_PLACEHOLDER";

		/// <summary>
		/// Runs once before the class is first used, which is the only place the readonly
		/// TransparentAttributes can be assigned; setting the low and high colour key to the same
		/// colour makes exactly that one colour transparent.
		/// </summary>
		static Settings()
		{
			TransparentAttributes = new ImageAttributes();
			TransparentAttributes.SetColorKey(TransparentColor, TransparentColor);
		}
	}
}
