/*
 * Builds the seven levels of one galaxy as static factory methods that the caller picks by name.
 * Each method creates a GameLevel, appends AttackWave objects to its Waves list in the order they
 * are built, and returns it. Alien shield values are multiples of Settings.AlienShield, read when
 * the method runs, so a difficulty change affects only levels built afterwards. Sprites are taken
 * by index from the caller's list, which must reach at least index 4 for Level06, and the bounding
 * rectangle is passed through to every wave.
 */
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;

using GInvaders;

namespace GInvaders
{
	/// <summary>
	/// Summary description for Galaxy05.
	/// </summary>
	public class Galaxy05
	{
		public const string name = "Bode's Galaxy";
		
		public static GameLevel Level01 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			int noOfWaves = 4; //number of waves
			// The counter is a double so the sixth argument is a real fraction: with 4 waves it
			// runs 0, 1/3, 2/3 and 1. An int counter would truncate every value but the last to 0,
			// and a noOfWaves of 1 would give 0/0, which is NaN.
			for (double i = 1; i <= noOfWaves; i++)
			{
				level.Waves.Add(AttackWave.FirstWave(1, 10, 10, 5*Settings.AlienShield, 5, 1, (i-1)/(noOfWaves-1), true, 1.0, (Bitmap) spriteBitmaps[1], boundingRectangle));
			}
			return level;	
		}

		public static GameLevel Level02 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			int i = 0;
			int alienPerWave = 5; //number of aliens in one wave
			int speed = 5; //speed in pixels per seconds
			int spacing = 1; //spacing in rows
			bool shoot = true;
			// Three rows of five give 15 waves; within a row only i changes, passed as the 1-based
			// slot i+1 next to the row number j and the row size.
			for (int j= 1; j <= 3; j++)
			{
				for (i= 0; i < alienPerWave; i++)
				{
					// Odd rows fire and even rows do not, so rows 1 and 3 shoot and row 2 is
					// silent.
					if (j % 2 == 0)
					{
						shoot = false;
					}
					else
					{
						shoot = true;
					}
					level.Waves.Add(AttackWave.RowFromBottom(10, 5*Settings.AlienShield, speed, spacing, 10, i+1, j, alienPerWave, shoot, 1.0, (Bitmap)spriteBitmaps[1], boundingRectangle));
				}
			}
			return level;	
		}

		/// <summary>
		/// Same row layout as Level02, but with six per row, for 18 waves, and the RowFromAbove
		/// pattern.
		/// </summary>
		public static GameLevel Level03 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			int i = 0;
			int alienPerWave = 6; //number of aliens in one wave
			int speed = 5; //speed in pixels per seconds
			int spacing = 1; //spacing in rows
			bool shoot = true;
			for (int j= 1; j <= 3; j++)
			{
				for (i= 0; i < alienPerWave; i++)
				{
					if (j % 2 == 0)
					{
						shoot = false;
					}
					else
					{
						shoot = true;
					}
					level.Waves.Add(AttackWave.RowFromAbove(10, 5*Settings.AlienShield, speed, spacing, 10, i+1, j, alienPerWave, shoot, 1.0, (Bitmap)spriteBitmaps[1], boundingRectangle));
				}
			}
			return level;	
		}

		public static GameLevel Level04 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			// Level04 and Level05 build the same BirdLike wave and differ only in the seventh
			// argument, true here and false there.
			level.Waves.Add(AttackWave.BirdLike(10, 10, 10, 5*Settings.AlienShield, 5, 1, true, 1.0, (Bitmap) spriteBitmaps[0], boundingRectangle));
			return level;	
		}

		public static GameLevel Level05 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			level.Waves.Add(AttackWave.BirdLike(10, 10, 10, 5*Settings.AlienShield, 5, 1, false, 1, (Bitmap) spriteBitmaps[0], boundingRectangle));
			return level;	
		}

		public static GameLevel Level06 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			// Ten identical FromAllSides waves, all using sprite index 4.
			for (int i = 1; i <= 10; i++)
			{
				level.Waves.Add(AttackWave.FromAllSides(1, 10, 10, 5*Settings.AlienShield, 10, 1, 1.0, (Bitmap)spriteBitmaps[4], boundingRectangle));
			}
			return level;	
		}

		public static GameLevel Level07 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			Bitmap spriteBitmap = (Bitmap) spriteBitmaps[0];
			
			// Two waves sit at a quarter and three quarters of the width, found by integer
			// division, so a width of 240 gives x of 60 and 180. The y of -50 minus the sprite
			// height puts the whole sprite above the top edge, and the shield is 110 times
			// AlienShield, which is 220 on medium.
			level.Waves.Add(AttackWave.Final01(boundingRectangle.Width/4, -50-spriteBitmap.Height, 100, 110*Settings.AlienShield, -2, 1, 1.5, spriteBitmap, boundingRectangle));
			level.Waves.Add(AttackWave.Final01(3*boundingRectangle.Width/4, -50-spriteBitmap.Height, 100, 110*Settings.AlienShield, -2, 1, 1.5, spriteBitmap, boundingRectangle));
			return level;	
		}
	}
}
