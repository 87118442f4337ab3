/*
 * Builds the seven levels of this galaxy as GameLevel objects filled with AttackWave waves, on the
 * same scheme as Galaxy08. Ordinary aliens here get 10 times Settings.AlienShield, bosses get 200
 * times, and the row levels use five rows. Each method reads sprites by index from the shared
 * list, which needs at least seven entries, with Bitmaps at indices 2 through 6. Index 6 is read
 * only by Level07.
 */
using System.Collections;
using System.Drawing;

namespace GInvaders
{
    public class Galaxy09
    {

        public const string name = "Large Magellanic Cloud";

        public static GameLevel Level01(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            double n = 8.0;
            // Adds eight FirstWave waves. The fraction (i-1)/(n-1) steps by 1/7, from 0 at i = 1
            // to about 0.571 at i = 5 and 1.0 at i = 8.
            for (double i = 1.0; i <= n; i++)
            {
                g.Waves.Add(AttackWave.FirstWave(1, 10, 10, 10 * Settings.AlienShield, 10, 1, (i - 1) /
                    (n - 1), true, 2.0,
                    spriteBitmaps[3] as Bitmap,
                    boundingRectangle));
            }
            return g;
        }

        public static GameLevel Level02(ArrayList spriteBitmaps,Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            int row = 0; int rows = 5; int cols = 20; bool cloak = true;
            // Passes 1 and 2 add ten RowFromBottom waves (five rows each), then passes 3 and 4 add
            // ten RowFromAbove waves. Cloak is true on odd passes and false on even ones.
            for (int rep = 1; rep <= 2; rep ++)
            {
                for (row = 0; row < rows; row++)
                {
                    cloak = true;
                    if (rep % 2 == 0)
                    {
                        cloak = false;
                    }
                    g.Waves.Add(AttackWave.RowFromBottom(10, 10 * Settings.AlienShield, cols, 1, 10, row + 1, rep, rows, cloak,
                        1.7, spriteBitmaps[5] as Bitmap, boundingRectangle));
                }
            }
            for (int rep = 3; rep <= 4; rep ++)
            {
                for (row = 0; row < rows; row++)
                {
                    cloak = true;
                    if (rep % 2 == 0)
                    {
                        cloak = false;
                    }
                    g.Waves.Add(AttackWave.RowFromAbove(10, 10 * Settings.AlienShield, cols, 1, 10, row + 1, rep, rows, cloak,
                        1.7, spriteBitmaps[5] as Bitmap, boundingRectangle));
                }
            }
            return g;
        }

        public static GameLevel Level03(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            int row = 0; int rows = 5; int cols = 20; bool cloak = true;
            // Reverses the order of Level02: RowFromAbove for passes 1 and 2, then RowFromBottom
            // for passes 3 and 4, with 1.8 in place of 1.7.
            for (int rep = 1; rep <= 2; rep++)
            {
                for (row = 0; row < rows; row++)
                {
                    cloak = true;
                    if (rep % 2 == 0)
                    {
                        cloak = false;
                    }
                    g.Waves.Add(AttackWave.RowFromAbove(10, 10 * Settings.AlienShield, cols, 1, 10, row + 1, rep, rows, cloak,
                        1.8, spriteBitmaps[5] as Bitmap, boundingRectangle));
                }
            }
            for (int rep = 3; rep <= 4; rep++)
            {
                for (row = 0; row < rows; row++)
                {
                    cloak = true;
                    if (rep % 2 == 0)
                    {
                        cloak = false;
                    }
                    g.Waves.Add(AttackWave.RowFromBottom(10, 10 * Settings.AlienShield, cols, 1, 10, row + 1, rep, rows, cloak,
                        1.8, spriteBitmaps[5] as Bitmap, boundingRectangle));
                }
            }
            return g;
        }

        public static GameLevel Level04(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // The whole level is a single OneOnOne wave on sprite 2.
            g.Waves.Add(AttackWave.OneOnOne(10, 10, 40, 10 * Settings.AlienShield, 0, 0,  2.5,
                    spriteBitmaps[2] as Bitmap, boundingRectangle));
            return g;
        }

        public static GameLevel Level05(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // The for has no braces, so only this FromAllSides call repeats, adding ten waves. The
            // two NastyHomers waves below are added once each, which makes twelve waves in all.
            for (int i = 1; i <= 10; i++)
            g.Waves.Add(AttackWave.FromAllSides(1, 10, 10, 10 * Settings.AlienShield, 20, 1,  2.0,
                spriteBitmaps[3] as Bitmap, boundingRectangle));

            // The two NastyHomers waves differ only in the bool (true, then false) and the int
            // after it (0, then 10).
            g.Waves.Add(AttackWave.NastyHomers(2, 10, 10, 10 * Settings.AlienShield, 20, 1, true, 2.0, 0,
                spriteBitmaps[3] as Bitmap, boundingRectangle));


            g.Waves.Add(AttackWave.NastyHomers(2, 10, 10, 10 * Settings.AlienShield, 20, 1, false, 2.0, 10,
                spriteBitmaps[3] as Bitmap, boundingRectangle));


            return g;
        }

        public static GameLevel Level06(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // Adds two BirdLike waves on sprite 4 that differ only in the bool argument.
            g.Waves.Add(AttackWave.BirdLike(10, 10, 10, 10 * Settings.AlienShield, 20, 1, true, 1.5, 
                spriteBitmaps[4] as Bitmap, boundingRectangle));
            g.Waves.Add(AttackWave.BirdLike(10, 10, 10, 10 * Settings.AlienShield, 20, 1, false, 1.5, 
                spriteBitmaps[4] as Bitmap, boundingRectangle));
 
            return g;
        }

       public static GameLevel Level07(ArrayList spriteBitmaps, Rectangle boundingRectangle)
        {
            GameLevel g = new GameLevel();
            // The boss sprite is at index 6. A non-Bitmap entry makes bossBitmap null, and
            // bossBitmap.Height then throws.
            Bitmap bossBitmap = spriteBitmaps[6] as Bitmap;
            // Places the bosses at x = width/6, 5*width/6 and width/2, above y = 0 by their height
            // plus 50, with 200 times the shield. The first passes 100 as its third argument and
            // the other two pass 120.
            g.Waves.Add(AttackWave.Final01((boundingRectangle.Width / 6), (-50 - bossBitmap.Height), 100, 200 * Settings.AlienShield, -3, 1, 1.5,
                bossBitmap, boundingRectangle));
            g.Waves.Add(AttackWave.Final01((5 * boundingRectangle.Width / 6), (-50 - bossBitmap.Height), 120, 200 * Settings.AlienShield, -3, 1, 1.5,
                bossBitmap, boundingRectangle));
             g.Waves.Add(AttackWave.Final01((boundingRectangle.Width / 2), (-50 - bossBitmap.Height), 120, 200 * Settings.AlienShield, -3, 1, 1.5,
                bossBitmap, boundingRectangle));
                // After the three bosses, six FromAllSides waves on sprite 5 are added, which
                // makes nine waves for the level.
                for (int i = 1; i <= 6; i++)
                {
            g.Waves.Add(AttackWave.FromAllSides(1, 10, 10, 10 * Settings.AlienShield, 20, 1, 1.0,
                spriteBitmaps[5] as Bitmap, boundingRectangle));
                }
            return g;
        }
    }
}
