/*
 * Builds the seven levels of the Whirlpool Galaxy as GameLevel objects, each holding a list of
 * AttackWave instances made by AttackWave's static pattern methods. Every LevelNN method takes the
 * loaded sprite bitmaps and the play-field rectangle, creates an empty GameLevel, appends waves to
 * its Waves list and returns it. The class keeps no state apart from its name constant, so every
 * call yields a fresh level. Wave strength is scaled by the global Settings.AlienShield difficulty
 * factor, so the difficulty must be loaded before a level is built. The sprite list must hold at
 * least three entries, since indexes 0 to 2 are cast to Bitmap, and a non-Bitmap entry makes that
 * cast throw.
 */
using System;
using System.Drawing;
using System.Collections;

namespace GInvaders
{
	/// <summary>
	/// The Whirlpool Galaxy
	/// </summary>
	public class Galaxy03
	{
		#region const/types
		/// <summary>
		/// The class keeps no other state, and this constant is read through the type rather than
		/// an instance.
		/// </summary>
		public const string name = "Whirlpool Galaxy";		
		#endregion
        /// <summary>
        /// First Level
        /// </summary>
        /// <param name="spriteBitmaps"></param>
        /// <param name="boundingRectangle"></param>
        /// <returns></returns>
        public static GameLevel Level01(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            // Level01 consists only of FirstWave waves, one for each value of i from min to max.
            GameLevel tmpLevel = new GameLevel();
            double min = 1;
            double max = 2;
            // min and max are doubles so that the timing fraction below is computed in floating
            // point; with min 1 and max 2 the loop runs twice.
            for (int i = Convert.ToInt32(min); i <= max; i++)
            {				// speed, startX,												startY, health,							   linesofshoot, iswait, timeforiteration,						dropDelta, enemypattern, spritefile
                // The seventh argument spreads the waves evenly over 0 to 1: (i - 1) / (max - 1)
                // gives 0 for i = 1 and 1 for i = 2. max must stay above 1, because max = 1 makes
                // the divisor zero and the double division then yields NaN instead of a fraction.
                tmpLevel.Waves.Add(AttackWave.FirstWave(1, 10, 10, 3 * Settings.AlienShield, 2, 1, (((double)i - 1) / (max - 1)), true, 1, (Bitmap)spriteBitmaps[1], boundingRectangle));
            }
            return tmpLevel;
        }
        /// <summary>
        /// Second Level
        /// </summary>
        /// <param name="spriteBitmaps"></param>
        /// <param name="boundingRectangle"></param>
        /// <returns></returns>
        public static GameLevel Level02(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel tmpLevel = new GameLevel();
            int i = 0;
            // Three waves per row over two passes of j give six RowFromBottom waves.
            int aiAliens = 3;
            int speed = 2;
            int DropDelta = 1;
            bool directlyfirst = true;
            // Each wave receives i + 1 (1 to aiAliens) and the pass number j along with aiAliens,
            // so the six waves differ only in these two values and in directlyfirst.
            for (int j = 1; j <= 2; j++)
            {
                i = 0;
                while (i < aiAliens)
                {
                    // directlyfirst starts true and is switched to false once j is even; it is
                    // never set back, and because j stops at 2 the first pass gets true and the
                    // second gets false.
                    if (j % 2 == 0)
                        directlyfirst = false;
                    //			speed,startX, startY,health,linesofshoot, iswait,timeforiteration, directlyfirst, aliensinrow, posinrow,dropDelta, enemypattern, spritefile
                    tmpLevel.Waves.Add(AttackWave.RowFromBottom(10, 3 * Settings.AlienShield, speed, DropDelta, 10, i + 1, j, aiAliens, directlyfirst, 1, (Bitmap)spriteBitmaps[1], boundingRectangle));
                    i++;
                }
            }
            return tmpLevel;
        }
        /// <summary>
        /// Third Level
        /// </summary>
        /// <param name="spriteBitmaps"></param>
        /// <param name="boundingRectangle"></param>
        /// <returns></returns>
        public static GameLevel Level03(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel tmpLevel = new GameLevel();
            int i = 0;
            // Same grid as Level02 but with four waves per pass and speed 3, giving eight waves.
            int aiAliens = 4;
            int speed = 3;
            int DropDelta = 1;
            bool directlyfirst = true;
            for (int j = 1; j <= 2; j++)
            {
                i = 0;
                while (i < aiAliens)
                {
                    if (j % 2 == 0)
                        directlyfirst = false;
                    //			speed,startX, startY,health,linesofshoot, iswait,timeforiteration, directlyfirst, aliensinrow, posinrow,dropDelta, enemypattern, spritefile
                    tmpLevel.Waves.Add(AttackWave.RowFromBottom(10, 3 * Settings.AlienShield, speed, DropDelta, 10, i + 1, j, aiAliens, directlyfirst, 1, (Bitmap)spriteBitmaps[1], boundingRectangle));
                    i++;
                }
            }
            return tmpLevel;
        }
        /// <summary>
        /// Fourth Level
        /// </summary>
        /// <param name="spriteBitmaps"></param>
        /// <param name="boundingRectangle"></param>
        /// <returns></returns>
        public static GameLevel Level04(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel tmpLevel = new GameLevel();
            // Level04 is a single ClockSquareDance wave drawn with sprite 0.
            tmpLevel.Waves.Add(AttackWave.ClockSquareDance(10, 10, 10, 3 * Settings.AlienShield, 0, 0, (Bitmap)spriteBitmaps[0], boundingRectangle));
            return tmpLevel;
        }
        /// <summary>
        /// Fifth Level
        /// </summary>
        /// <param name="spriteBitmaps"></param>
        /// <param name="boundingRectangle"></param>
        /// <returns></returns>
        public static GameLevel Level05(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel tmpLevel = new GameLevel();
            for (int i = 1; i <= 5; i++)
            {
                // All five FromAllSides waves are built with identical arguments; the loop index
                // is not passed in, so the loop only sets the count.
                tmpLevel.Waves.Add(AttackWave.FromAllSides(1, 10, 10, 3 * Settings.AlienShield, 10, 1, 1, (Bitmap)spriteBitmaps[2], boundingRectangle));
            }
            return tmpLevel;
        }
        /// <summary>
        /// Sixth Level
        /// </summary>
        /// <param name="spriteBitmaps"></param>
        /// <param name="boundingRectangle"></param>
        /// <returns></returns>
        public static GameLevel Level06(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel tmpLevel = new GameLevel();
            // Three dive-bomb waves alternate left, right and left, and differ only in their
            // eighth argument: 0, 15 and 30.
            tmpLevel.Waves.Add(AttackWave.DiveBombLeftLow(5, 10, 20, 3 * Settings.AlienShield, 0, 0, 1, 0, (Bitmap)spriteBitmaps[1], boundingRectangle));
            tmpLevel.Waves.Add(AttackWave.DiveBombRightLow(5, 10, 20, 3 * Settings.AlienShield, 0, 0, 1, 15, (Bitmap)spriteBitmaps[1], boundingRectangle));
            tmpLevel.Waves.Add(AttackWave.DiveBombLeftLow(5, 10, 20, 3 * Settings.AlienShield, 0, 0, 1, 30, (Bitmap)spriteBitmaps[1], boundingRectangle));
            return tmpLevel;
        }
        /// <summary>
        /// Final Level
        /// </summary>
        /// <param name="spriteBitmaps"></param>
        /// <param name="boundingRectangle"></param>
        /// <returns></returns>
        public static GameLevel Level07(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel tmpLevel = new GameLevel();
            // Sprite 0 is read once because its height sets the start position of both final
            // waves.
            Bitmap spriteFile = (Bitmap)spriteBitmaps[0];
            // x is a quarter of the field width, and y is 50 plus the sprite height above y = 0;
            // for a 240-wide field and a 40-pixel-high sprite this gives (60, -90). The fourth
            // argument is 70 × AlienShield, which is 140 on medium.
            tmpLevel.Waves.Add(AttackWave.Final01(boundingRectangle.Width / 4, -50 - spriteFile.Height, 100, 70 * Settings.AlienShield, -1, 1, 1, spriteFile, boundingRectangle));
            // Width * 3 / 4 multiplies before the integer division, so a width of 240 gives 180
            // with no extra rounding.
            tmpLevel.Waves.Add(AttackWave.Final01(boundingRectangle.Width * 3 / 4, -50 - spriteFile.Height, 100, 70 * Settings.AlienShield, -1, 1, 1, spriteFile, boundingRectangle));
            return tmpLevel;
        }

	}
}
