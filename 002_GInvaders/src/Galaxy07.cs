/*
 * Builds the seven levels of this galaxy, each a GameLevel whose Waves list is filled by
 * AttackWave's factory methods with this galaxy's numbers. Every method is static and makes a new
 * GameLevel on each call. Sprites come from the shared spriteBitmaps list by index (0 to 5 here),
 * and waves are laid out within boundingRectangle. Every wave gets 7 times Settings.AlienShield,
 * except the Level07 bosses.
 */
using System.Collections;
using System.Drawing;

namespace GInvaders
{
    /// <summary>
    /// The seventh galaxy: shields of seven times the alien shield, faster waves, a mob that
    /// gathers before it attacks, and three bosses.
    /// </summary>
    public class Galaxy07
    {
        public const string name = "Andromeda Nebula";

        public static GameLevel Level01(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            double n = 8.0;
            // (i - 1) / (n - 1) spreads the eight waves evenly from 0 to 1: 0, 1/7, 2/7 … 1.
            // Doubles keep the division from truncating, and n must be above 1 or the first value
            // is 0/0.
            for (double i = 1.0; i <= n; i++)
            {
                g.Waves.Add(AttackWave.FirstWave(1, 10, 10, 7 * Settings.AlienShield, 8, 1, (i - 1) / (n - 1), true, 1.5,
                    spriteBitmaps[2] as Bitmap, boundingRectangle));
            }
            return g;
        }

        /// <summary>Two grids of five rows, the first rising from below, the second coming from above.</summary>
        public static GameLevel Level02(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // The five rows are built twice, giving 10 waves. Row numbers 1 to 5 are passed in
            // both loops, and the argument after them is 1 for the first grid and 2 for the
            // second.
            int rows = 5; int cols = 15;
            for (int row = 0; row < rows; row++)
            {
                g.Waves.Add(AttackWave.RowFromBottom(10, 7 * Settings.AlienShield, cols, 1, 10, row + 1, 1, rows, true,
                    1.5, spriteBitmaps[4] as Bitmap, boundingRectangle));
            }
            for (int row = 0; row < rows; row++)
            {
                g.Waves.Add(AttackWave.RowFromAbove(10, 7 * Settings.AlienShield, cols, 1, 10, row + 1, 2, rows, false,
                    1.5, spriteBitmaps[4] as Bitmap, boundingRectangle));
            }
            return g;
        }

        /// <summary>Ten aliens dance a lap anticlockwise, gather, then mob the ship.</summary>
        public static GameLevel Level03(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.AntiClockSquareDanceMobAttack(10, 10, 10, 7 * Settings.AlienShield, 5, 1, spriteBitmaps[0] as Bitmap, boundingRectangle));
            return g;
        }

        /// <summary>
        /// Three waves of three homers, the last coming from below; the integer just before the
        /// bitmap steps 0, 10, 20 from wave to wave.
        /// </summary>
        public static GameLevel Level04(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.NastyHomers(3, 10, 10, 7 * Settings.AlienShield, 15, 1, true, 1.5, 0, spriteBitmaps[3] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.NastyHomers(3, 10, 10, 7 * Settings.AlienShield, 15, 1, false, 1.5, 10, spriteBitmaps[3] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.NastyHomersFromBottom(3, 10, 40, 7 * Settings.AlienShield, 15, 1, true, 1.5, 20, spriteBitmaps[3] as Bitmap, boundingRectangle));
            return g;
        }

        public static GameLevel Level05(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.BirdLike(10, 10, 10, 7 * Settings.AlienShield, 15, 1, true, 1.4, spriteBitmaps[5] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.BirdLike(10, 10, 10, 7 * Settings.AlienShield, 15, 1, false, 1.4, spriteBitmaps[5] as Bitmap, boundingRectangle));
            return g;
        }

        public static GameLevel Level06(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // Eight identical one-alien FromAllSides waves, then one OneOnOne wave: nine waves,
            // and every one must be destroyed for the level to complete.
            for (int i = 1; i <= 8; i++)
            {
                g.Waves.Add(AttackWave.FromAllSides(1, 10, 10, 7 * Settings.AlienShield, 15, 1, 1.5, spriteBitmaps[4] as Bitmap, boundingRectangle));
            }
            g.Waves.Add(AttackWave.OneOnOne(8, 10, 45, 7 * Settings.AlienShield, 0, 0, 2.0, spriteBitmaps[1] as Bitmap, boundingRectangle));
            return g;
        }

        /// <summary>Three bosses with 135 times the alien shield.</summary>
        public static GameLevel Level07(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // Only the bitmap's height is read here, so each boss starts 50 pixels plus its own
            // height above the top edge. spriteBitmaps[0] must hold a Bitmap, or reading Height
            // throws.
            Bitmap boss = spriteBitmaps[0] as Bitmap;
            // Bosses sit at one sixth, five sixths and one half of the width; on a 240-pixel field
            // that is 40, 200 and 120. Multiplying by 5 before dividing by 6 rounds down only
            // once.
            g.Waves.Add(AttackWave.Final01(boundingRectangle.Width / 6, -50 - boss.Height, 100, 135 * Settings.AlienShield, -2, 1, 1.5,
                boss, boundingRectangle));
            g.Waves.Add(AttackWave.Final01(5 * boundingRectangle.Width / 6, -50 - boss.Height, 100, 135 * Settings.AlienShield, -2, 1, 1.5,
                boss, boundingRectangle));
            g.Waves.Add(AttackWave.Final01(boundingRectangle.Width / 2, -50 - boss.Height, 100, 135 * Settings.AlienShield, -2, 1, 1.5,
                boss, boundingRectangle));
            return g;
        }
    }
}
