/*
 * Builds the seven levels of a second galaxy, using the same pattern: each static method fills a
 * new GameLevel's Waves list with AttackWave objects and returns it. Shield values are multiples
 * of Settings.AlienShield read at build time, sprites are picked by index from the caller's list,
 * and the bounding rectangle is passed to every wave. Unlike the previous galaxy, several levels
 * mix patterns in one level, and the order of the Add calls is the order of the waves in the list.
 * Level06 indexes sprite 4 and Level02 and Level03 index sprite 5, so the list must hold at least
 * six bitmaps.
 */
using System.Collections;
using System.Drawing;

using GInvaders;

namespace GInvaders
{
	/// <summary>
	/// Summary description for Galaxy06.
	/// </summary>
	public class Galaxy06
	{
		public const string name = "Centaurus A";
		
		public static GameLevel Level01 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			int noOfWaves = 5; //number of waves
			// The double counter keeps the division fractional; with five waves the sixth argument
			// runs 0, 0.25, 0.5, 0.75 and 1.
			for (double i = 1; i <= noOfWaves; i++)
			{
				level.Waves.Add(AttackWave.FirstWave(1, 10, 10, 6*Settings.AlienShield, 5, 1, (i-1)/(noOfWaves-1), true, 1.0, (Bitmap) spriteBitmaps[3], boundingRectangle));
			}
			return level;	
		}

		public static GameLevel Level02 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			int i = 0;
			int alienPerWave = 5; //number of aliens in one wave
			int speed = 10; //speed in pixels per seconds
			int spacing = 1; //spacing in rows
			bool shoot = true;
			// Rows 1 and 2 come from the bottom and rows 3 and 4 from above, five aliens each, for
			// 20 waves.
			for (int j= 1; j <= 2; j++)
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
					level.Waves.Add(AttackWave.RowFromBottom(10, 6*Settings.AlienShield, speed, spacing, 10, i+1, j, alienPerWave, shoot, 1.0, (Bitmap)spriteBitmaps[5], boundingRectangle));
				}
			}
			// Numbering continues at 3 rather than restarting, so the parity test makes row 3 fire
			// and row 4 hold fire, matching rows 1 and 2.
			for (int j= 3; j <= 4; j++)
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
					level.Waves.Add(AttackWave.RowFromAbove(10, 6*Settings.AlienShield, speed, spacing, 10, i+1, j, alienPerWave, shoot, 1.0, (Bitmap)spriteBitmaps[5], boundingRectangle));
				}
			}
			return level;	
		}

		/// <summary>
		/// Mirror of Level02 with six aliens per row: rows 1 and 2 come from above and rows 3 and 4
		/// from the bottom, 24 waves in all.
		/// </summary>
		public static GameLevel Level03 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			int i = 0;
			int alienPerWave = 6; //number of aliens in one wave
			int speed = 5; //speed in pixels per seconds
			int spacing = 1; //spacing in rows
			bool shoot = true;
			for (int j= 1; j <= 2; j++)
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
					level.Waves.Add(AttackWave.RowFromAbove(10, 6*Settings.AlienShield, speed, spacing, 10, i+1, j, alienPerWave, shoot, 1.0, (Bitmap)spriteBitmaps[5], boundingRectangle));
				}
			}
			for (int j= 3; j <= 4; j++)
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
					level.Waves.Add(AttackWave.RowFromBottom(10, 6*Settings.AlienShield, speed, spacing, 10, i+1, j, alienPerWave, shoot, 1.0, (Bitmap)spriteBitmaps[5], boundingRectangle));
				}
			}
			return level;	
		}

		public static GameLevel Level04 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			// The three waves use different dive-bomb patterns with otherwise equal arguments,
			// except for the last integer, which is 0, 20 and 40.
			level.Waves.Add(AttackWave.DiveBombLeftLow(5, 10, 20, 5*Settings.AlienShield, 0, 0, 1.0, 0, (Bitmap) spriteBitmaps[3], boundingRectangle));
			level.Waves.Add(AttackWave.DiveBombRightLow(5, 10, 20, 5*Settings.AlienShield, 0, 0, 1.0, 20, (Bitmap) spriteBitmaps[3], boundingRectangle));
			level.Waves.Add(AttackWave.DiveBombFlat(5, 10, 20, 5*Settings.AlienShield, 0, 0, 1.0, 40, (Bitmap) spriteBitmaps[3], boundingRectangle));
			return level;	
		}
		
		public static GameLevel Level05 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			level.Waves.Add(AttackWave.ClockSquareDanceAttack(10, 10, 10, 6*Settings.AlienShield, 0, 1, (Bitmap) spriteBitmaps[0], boundingRectangle));
			return level;	
		}
		
		public static GameLevel Level06 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			for (int i= 1; i <= 10; i++)
			{
				// Ten identical FromAllSides waves come first, and the single OneOnOne wave is
				// added after them, so it is last in the list.
				level.Waves.Add(AttackWave.FromAllSides(1, 10, 10, 6*Settings.AlienShield, 20, 1, 1.0, (Bitmap)spriteBitmaps[4], boundingRectangle));
			}
			level.Waves.Add(AttackWave.OneOnOne(6, 10, 50, 6*Settings.AlienShield, 0, 0, 1.5, (Bitmap) spriteBitmaps[1], boundingRectangle));
			return level;	
		}

		public static GameLevel Level07 (System.Collections.ArrayList spriteBitmaps, Rectangle boundingRectangle)
		{
			GameLevel level = new GameLevel();
			Bitmap spriteBitmap = (Bitmap) spriteBitmaps[0];
			

			// Three waves at one sixth, five sixths and half of the width; with a width of 240
			// that is x of 40, 200 and 120, each starting fully above the top edge with a shield
			// of 120 times AlienShield.
			level.Waves.Add(AttackWave.Final01(boundingRectangle.Width/6, -50-spriteBitmap.Height, 100, 120*Settings.AlienShield, -2, 1, 1.0, spriteBitmap, boundingRectangle));
			level.Waves.Add(AttackWave.Final01(5*boundingRectangle.Width/6, -50-spriteBitmap.Height, 100, 120*Settings.AlienShield, -2, 1, 1.0, spriteBitmap, boundingRectangle));
			level.Waves.Add(AttackWave.Final01(boundingRectangle.Width/2, -50-spriteBitmap.Height, 100, 120*Settings.AlienShield, -2, 1, 1.0, spriteBitmap, boundingRectangle));

			return level;	
		}
	}
}
