using System.Collections;
using System.Drawing;

namespace GInvaders
{
    /// <summary>
    /// The game's state, shared by the forms, the waves and the sprites. Reset gives a new game.
    /// </summary>
    public static class Variables
    {
        // the running game
        public static int Score;
        public static int Bombs;
        /// <summary>The 500-point marks already paid with a bomb.</summary>
        public static ArrayList BombsBonus = new ArrayList();
        public static int CurrentGalaxy;
        public static int CurrentLevel;
        public static int ShieldCount;
        public static int WeaponCount;
        public static bool IsHelperShip;

        // the ship carried from one galaxy (or a saved game) into the next
        public static int ShipHitCount;
        public static int ShipLives;
        public static int WeaponDamage;
        public static SolidBrush WeaponColor;
        public static ShipWeaponTypes WeaponType;

        // leaving a galaxy: the ship climbs off the screen after the countdown
        public static bool GalaxyFreed;
        public static int GalaxyFreedi;

        /// <summary>Set while the game form closes, so queued ticks and draws do nothing.</summary>
        public static bool Closed;

        // firing: the bomb hold counter, the scroll wheel's speed and the helper's deferred shot
        public static int FullR;
        public static double RPS;
        public static bool ShootAfterUpdate;
        public static int SAUx;
        public static int SAUy;

        // console messages and the update ticks each stays on screen
        public static string[] Console = new string[Settings.MaxConsole];
        public static int[] ConsoleInt = new int[Settings.MaxConsole];

        // the aliens, kept in one pool that the waves share
        public static AlienSprite[] AlienSprites = new AlienSprite[Settings.MaxAlienSprites];
        public static int AlienSpritesIndex;

        // shared resources, loaded by frmStart
        public static Bitmap explosionBitmap;
        public static Sound explodeSound;
        public static Sound fireSound;
        public static Sound fireAlienSound;

        private static int sensitivity = 100;
        /// <summary>
        /// Divides the tilt: larger is calmer. It stays within frmOptions' 10 to 300.
        /// </summary>
        public static int Sensitivity
        {
            get { return sensitivity; }
            set { sensitivity = System.Math.Max(10, System.Math.Min(300, value)); }
        }

        static Variables()
        {
            Reset();
        }

        /// <summary>
        /// A new game: galaxy 1 before its first level, no score, three bombs, a fresh ship with
        /// two spare lives and the basic yellow weapon, and no helper.
        /// </summary>
        public static void Reset()
        {
            Score = 0;
            Bombs = 3;
            BombsBonus = new ArrayList();
            CurrentGalaxy = 0;
            CurrentLevel = 0;
            ShieldCount = 0;
            WeaponCount = 0;
            IsHelperShip = false;
            ShipHitCount = 0;
            ShipLives = 2;
            WeaponDamage = 1;
            WeaponColor = new SolidBrush(Color.Yellow);
            WeaponType = ShipWeaponTypes.a1;
            GalaxyFreed = false;
            GalaxyFreedi = 60;
            FullR = 0;
            RPS = 0;
            ShootAfterUpdate = false;
            Console = new string[Settings.MaxConsole];
            ConsoleInt = new int[Settings.MaxConsole];
        }
    }

    /// <summary>
    /// The ship and score as they stood when the current level started. Save Game writes these.
    /// </summary>
    public static class LastVariables
    {
        public static Color ShipWeaponColor = Color.Yellow;
        public static int ShipWeaponDamage = 1;
        public static ShipWeaponTypes ShipWeaponType = ShipWeaponTypes.a1;
        public static int ShipHitCount;
        public static int ShipLives;
        public static int Score;
        public static int Bombs;
        public static ArrayList BombsBonus = new ArrayList();
        public static int ShieldCount;
        public static int WeaponCount;
        public static bool IsHelperShip;
    }
}
