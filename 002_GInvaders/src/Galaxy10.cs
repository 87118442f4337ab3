/*
 * Builds the seven levels of this galaxy as GameLevel objects, each filled by AttackWave factory
 * methods. Every method is static and returns a new level with its own waves, drawing bitmaps from
 * spriteBitmaps by index (0 to 6) and placing waves within boundingRectangle. Ordinary waves get
 * 12 times Settings.AlienShield, and the Level07 bosses get 250 times. Levels here use more waves
 * than in earlier galaxies and pass higher values in the argument after the shield.
 */
using System.Collections;
using System.Drawing;

namespace GInvaders
{
    /// <summary>
    /// The last and hardest galaxy: shields of twelve times the alien shield, the fastest waves and
    /// three bosses, one of them shielded for its first two dives.
    /// </summary>
    public class Galaxy10
    {
        public const string name = "Milky Way";

        public static GameLevel Level01(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // n = 10 gives the ten single-alien waves the fractions 0, 1/9, 2/9 … 1 across the
            // width.
            double n = 10.0;
            for (double i = 1.0; i <= n; i++)
            {
                g.Waves.Add(AttackWave.FirstWave(1, 10, 10, 12 * Settings.AlienShield, 12, 1, (i - 1) / (n - 1), true, 2.2,
                    spriteBitmaps[5] as Bitmap, boundingRectangle));
            }
            return g;
        }

        public static GameLevel Level02(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            int rows = 5; int cols = 20;
            // Two passes over five rows add one bottom wave and one top wave per row, 20 waves in
            // all, interleaved rather than grouped by direction.
            for (int rep = 1; rep <= 2; rep++)
            {
                for (int row = 0; row < rows; row++)
                {
                    // The flags alternate: rep % 2 == 1 makes the bottom waves true on pass 1, and
                    // rep % 2 == 0 makes the top waves true on pass 2. The numbers after row + 1
                    // are 1 and 2 for bottom waves and 3 and 4 for top waves.
                    g.Waves.Add(AttackWave.RowFromBottom(10, 12 * Settings.AlienShield, cols, 1, 10, row + 1, rep, rows, rep % 2 == 1,
                        1.9, spriteBitmaps[4] as Bitmap, boundingRectangle));
                    g.Waves.Add(AttackWave.RowFromAbove(10, 12 * Settings.AlienShield, cols, 1, 10, row + 1, rep + 2, rows, rep % 2 == 0,
                        1.9, spriteBitmaps[5] as Bitmap, boundingRectangle));
                }
            }
            return g;
        }

        public static GameLevel Level03(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.Snake(10, 10, 10, 12 * Settings.AlienShield, 20, 1, true, 2.0, spriteBitmaps[0] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.Snake(10, 10, 10, 12 * Settings.AlienShield, 20, 1, false, 2.0, spriteBitmaps[0] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.NastyHomersFromBottom(4, 10, 40, 12 * Settings.AlienShield, 20, 1, true, 2.0, 0, spriteBitmaps[3] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.NastyHomersFromBottom(4, 10, 40, 12 * Settings.AlienShield, 20, 1, false, 2.0, 10, spriteBitmaps[3] as Bitmap, boundingRectangle));
            return g;
        }

        /// <summary>
        /// Three dive-bomb waves of six, with the integer before the bitmap at 0, 20 and 40, run at
        /// the same time as a ten-alien ClockSquareDanceAttack wave.
        /// </summary>
        public static GameLevel Level04(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.DiveBombLeftLow(6, 10, 20, 12 * Settings.AlienShield, 0, 0, 2.0, 0, spriteBitmaps[2] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.DiveBombRightLow(6, 10, 20, 12 * Settings.AlienShield, 0, 0, 2.0, 20, spriteBitmaps[2] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.DiveBombFlat(6, 10, 20, 12 * Settings.AlienShield, 0, 0, 2.0, 40, spriteBitmaps[2] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.ClockSquareDanceAttack(10, 10, 10, 12 * Settings.AlienShield, 5, 1, spriteBitmaps[0] as Bitmap, boundingRectangle));
            return g;
        }

        public static GameLevel Level05(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // Twelve identical one-alien FromAllSides waves plus two NastyHomers waves give 14
            // waves, all of which must be destroyed.
            for (int i = 1; i <= 12; i++)
            {
                g.Waves.Add(AttackWave.FromAllSides(1, 10, 10, 12 * Settings.AlienShield, 25, 1, 2.2, spriteBitmaps[3] as Bitmap, boundingRectangle));
            }
            g.Waves.Add(AttackWave.NastyHomers(3, 10, 10, 12 * Settings.AlienShield, 25, 1, true, 2.2, 0, spriteBitmaps[3] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.NastyHomers(3, 10, 10, 12 * Settings.AlienShield, 25, 1, false, 2.2, 10, spriteBitmaps[3] as Bitmap, boundingRectangle));
            return g;
        }

        public static GameLevel Level06(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.BirdLike(12, 10, 10, 12 * Settings.AlienShield, 25, 1, true, 1.8, spriteBitmaps[4] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.BirdLike(12, 10, 10, 12 * Settings.AlienShield, 25, 1, false, 1.8, spriteBitmaps[4] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.OneOnOne(10, 10, 40, 12 * Settings.AlienShield, 0, 0, 2.8, spriteBitmaps[1] as Bitmap, boundingRectangle));
            return g;
        }

        /// <summary>Three bosses with 250 times the alien shield, the middle one shielded for two dives, and six more aliens.</summary>
        public static GameLevel Level07(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // The boss bitmap comes from index 6, so spriteBitmaps needs at least seven entries
            // here. Its height sets each boss's start at 50 pixels plus that height above the top.
            Bitmap boss = spriteBitmaps[6] as Bitmap;
            g.Waves.Add(AttackWave.Final01(boundingRectangle.Width / 6, -50 - boss.Height, 120, 250 * Settings.AlienShield, -3, 1, 1.8,
                boss, boundingRectangle));
            g.Waves.Add(AttackWave.Final01(5 * boundingRectangle.Width / 6, -50 - boss.Height, 120, 250 * Settings.AlienShield, -3, 1, 1.8,
                boss, boundingRectangle));
            // The middle boss is built by Final02 with 150, while the two side bosses from Final01
            // get 120. All three share 250 times the alien shield and -3.
            g.Waves.Add(AttackWave.Final02(boundingRectangle.Width / 2, -50 - boss.Height, 150, 250 * Settings.AlienShield, -3, 1, 1.8,
                boss, boundingRectangle));
            // These six extra waves carry 12 times the alien shield rather than the bosses' 250,
            // yet the level completes only once they are destroyed too.
            for (int i = 1; i <= 6; i++)
            {
                g.Waves.Add(AttackWave.FromAllSides(1, 10, 10, 12 * Settings.AlienShield, 25, 1, 1.5, spriteBitmaps[5] as Bitmap, boundingRectangle));
            }
            return g;
        }
    }
}
