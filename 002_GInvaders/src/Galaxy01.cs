using System.Collections;
using System.Drawing;

namespace GInvaders
{
    /// <summary>
    /// The first and gentlest galaxy: single-strength shields, slow waves that fire little, and a
    /// boss that dives twice behind a full shield before it can be worn down.
    /// </summary>
    public class Galaxy01
    {
        public const string name = "Sombrero Galaxy";

        /// <summary>Four aliens drop in across the width and wander.</summary>
        public static GameLevel Level01(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            double n = 4.0;
            for (double i = 1.0; i <= n; i++)
            {
                g.Waves.Add(AttackWave.FirstWave(1, 10, 10, 1 * Settings.AlienShield, 2, 1, (i - 1) / (n - 1), true, 1.0,
                    spriteBitmaps[0] as Bitmap, boundingRectangle));
            }
            return g;
        }

        /// <summary>A grid of four columns and two rows comes down from above; only the second row fires.</summary>
        public static GameLevel Level02(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            int cols = 4;
            for (int row = 1; row <= 2; row++)
            {
                for (int col = 1; col <= cols; col++)
                {
                    g.Waves.Add(AttackWave.RowFromAbove(10, 1 * Settings.AlienShield, row == 2 ? 2 : 0, 1, 10, col, row, cols, true,
                        1.0, spriteBitmaps[1] as Bitmap, boundingRectangle));
                }
            }
            return g;
        }

        /// <summary>Two lines of dive bombers that do not fire.</summary>
        public static GameLevel Level03(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.DiveBombFlat(4, 10, 20, 1 * Settings.AlienShield, 0, 0, 1.0, 0, spriteBitmaps[2] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.DiveBombLeftLow(4, 10, 20, 1 * Settings.AlienShield, 0, 0, 1.0, 40, spriteBitmaps[2] as Bitmap, boundingRectangle));
            return g;
        }

        /// <summary>Six aliens dance a square clockwise.</summary>
        public static GameLevel Level04(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.ClockSquareDance(6, 10, 10, 1 * Settings.AlienShield, 1, 1, spriteBitmaps[0] as Bitmap, boundingRectangle));
            return g;
        }

        /// <summary>Six aliens dance a square anticlockwise.</summary>
        public static GameLevel Level05(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.AntiClockSquareDance(6, 10, 10, 1 * Settings.AlienShield, 1, 1, spriteBitmaps[1] as Bitmap, boundingRectangle));
            return g;
        }

        /// <summary>A snake of aliens from each side.</summary>
        public static GameLevel Level06(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            g.Waves.Add(AttackWave.Snake(6, 10, 10, 1 * Settings.AlienShield, 2, 1, true, 1.0, spriteBitmaps[3] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.Snake(6, 10, 10, 1 * Settings.AlienShield, 2, 1, false, 1.0, spriteBitmaps[3] as Bitmap, boundingRectangle));
            return g;
        }

        /// <summary>The boss: shielded for two dives, then worn down by 30 times the alien shield.</summary>
        public static GameLevel Level07(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            Bitmap boss = spriteBitmaps[0] as Bitmap;
            g.Waves.Add(AttackWave.Final02(boundingRectangle.Width / 2, -50 - boss.Height, 100, 30 * Settings.AlienShield, -1, 1, 1.0,
                boss, boundingRectangle));
            return g;
        }
    }
}
