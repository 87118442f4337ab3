/*
 * Builds alien attack waves and checks them against the player during play. The constructor fills
 * a wave with sprites drawn from the shared Variables.AlienSprites pool, reusing empty or dead
 * slots. Each static factory then calls setStatics so the shared Xf/Yf factors match the bounding
 * area, and usually BuildIntroList to put pauses at the front. It points each sprite's reset step
 * and position into the wave's one ScriptItems list, appends the movement steps, and ends with
 * ResetWave. The Check methods test missiles, bombs, the ship and helpers against visible sprites,
 * and WaveDestroyed reports when none is alive.
 */
using System;
using System.Drawing;
using System.Collections;

namespace GInvaders
{
    /// <summary>
    /// Summary description for AttackWave.
    /// </summary>
    public class AttackWave
    {
        /// <summary>
        /// One script shared by every sprite of the wave; sprites differ only in which step they
        /// reset to and where they reset. Label and Goto steps are matched by their string, so a
        /// loop needs both names spelled the same.
        /// </summary>
        public System.Collections.ArrayList ScriptItems = new ArrayList();
        /// <summary>
        /// The AlienSprite objects of this wave; they are the same objects stored in
        /// Variables.AlienSprites, so a later wave that reuses a slot changes them too.
        /// </summary>
        public System.Collections.ArrayList Sprites = new ArrayList();
        /// <summary>
        /// Number of sprites requested; ResetWave indexes Sprites from 0 up to this count.
        /// </summary>
        public int NoOfSprites;
        /// <summary>
        /// Score base returned by CheckForHitScore on a kill.
        /// </summary>
        public int SpriteValue;
        
        /// <summary>
        /// Takes one pool slot per requested sprite and configures it with the given bitmap,
        /// bounds, HitLimit, Shots and Damage. Variables.AlienSpritesIndex is left at the last slot
        /// used, which Final02 reads right after construction.
        /// </summary>
        public AttackWave(int inNoOfSprites, int inSpriteValue, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle, int HitLimit, int Shots, int Damage)
        {
            this.NoOfSprites = inNoOfSprites;
            this.SpriteValue = inSpriteValue;
            if (Settings.PlaySound == true) new Sound(Settings.SoundResourceLoc + Settings.DestroyedSound);
            for (int i = 0; i < this.NoOfSprites; i++)
            {
                // Picks the first empty or dead slot; the global index is updated, not a local, so
                // it stays visible after the constructor returns.
                Variables.AlienSpritesIndex = NextAlienSpriteIndex();
                // An empty slot gets a new AlienSprite. An occupied slot holds a dead sprite or,
                // when the pool is full, slot 0, and is reconfigured in place instead.
                if (Variables.AlienSprites[Variables.AlienSpritesIndex] == null) 
                {
                    Variables.AlienSprites[Variables.AlienSpritesIndex] = new AlienSprite(bitmap, boundingRectangle);
                }
                else 
                {
                    Sprites.Remove(Variables.AlienSprites[Variables.AlienSpritesIndex]);
                    ((AlienSprite)(Variables.AlienSprites[Variables.AlienSpritesIndex])).BoundingRectangle = boundingRectangle;
                    ((AlienSprite)Variables.AlienSprites[Variables.AlienSpritesIndex]).SpriteAnimatedBitmap = new AnimatedBitmap(bitmap);
                    // The frame size of the new animation becomes the sprite's size, so hit tests
                    // and the setStatics width and height follow the new bitmap.
                    Variables.AlienSprites[Variables.AlienSpritesIndex].SpriteRectangle.Width = Variables.AlienSprites[Variables.AlienSpritesIndex].SpriteAnimatedBitmap.FrameWidth;
                    Variables.AlienSprites[Variables.AlienSpritesIndex].SpriteRectangle.Height = Variables.AlienSprites[Variables.AlienSpritesIndex].SpriteAnimatedBitmap.FrameHeight;
                    ((AlienSprite)Variables.AlienSprites[Variables.AlienSpritesIndex]).Reset();
                }
                // These three values are set on both paths, so a reused sprite never keeps the
                // values of its previous wave.
                Variables.AlienSprites[Variables.AlienSpritesIndex].Damage = Damage;
                Variables.AlienSprites[Variables.AlienSpritesIndex].Shots = Shots;
                Variables.AlienSprites[Variables.AlienSpritesIndex].HitLimit = HitLimit;
                Sprites.Add(Variables.AlienSprites[Variables.AlienSpritesIndex]);
            }
        }

        /// <summary>
        /// Linear scan over the pool, returning the first slot that is null or not alive. If all
        /// Settings.MaxAlienSprites slots hold live sprites, it falls back to slot 0, and that
        /// sprite is taken over by the new wave.
        /// </summary>
        private int NextAlienSpriteIndex()
        {
            for (int i = 0; i < Settings.MaxAlienSprites; i++)
            {
                if (Variables.AlienSprites[i] == null) return i;
                if (Variables.AlienSprites[i].IsAlive == false) return i;
            }
            return 0;

        }

        /// <summary>
        /// Appends one pause of spriteGap to the front of the script for each count. Factories give
        /// sprite i the step at index i as its reset step, so sprite 0 has the most pauses ahead of
        /// it before the shared movement and the last sprite has one. Example: three sprites and a
        /// gap of 20 give pauses at items 0, 1 and 2; sprite 0 passes three of them, sprite 2 only
        /// one.
        /// </summary>
        public static void BuildIntroList(AttackWave moves, int noOfSprites, int spriteGap)
        {
            for (int i = 0; i < noOfSprites; i++)
            {
                moves.ScriptItems.Add(new SpriteScriptStepPause(spriteGap));
            }
        }

        /// <summary>
        /// Tests one missile against the visible sprites and stops at the first overlap, so a
        /// missile scores on at most one sprite. The result is 0 for no hit, -1 for a hit that did
        /// not kill, or a score on a kill. Example: with SpriteValue 10, a killed sprite with Shots
        /// &gt;= 0 returns 10, and one with negative Shots returns 11.
        /// </summary>
        public int CheckForHitScore(MissileSprite missile)
        {
            foreach (AlienSprite sprite in Sprites)
            {
                if (sprite.State == AlienSpriteStates.visible && missile.SpriteRectangle.IntersectsWith(sprite.SpriteRectangle))
                {
                    // The missile goes back to loaded on any hit, fatal or not.
                    missile.State = MissileSpriteStates.loaded;
                    if (sprite.HitHasKilled(missile.MissilePower))
                    {
                        if (sprite.Shots >= 0)
                            return this.SpriteValue;
                        else
                            return this.SpriteValue+1;
                    }
                    else
                    {
                        return -1;
                    }
                }
            }
            return 0;
        }

        /// <summary>
        /// Applies Damage to every visible sprite of the wave through HitHasKilled and ignores
        /// whether each hit kills. The result is true in every case.
        /// </summary>
        public bool CheckForBomb(int Damage)
        {
            foreach (AlienSprite sprite in Sprites)
            {
                if (sprite.State == AlienSpriteStates.visible)
                {
                    sprite.HitHasKilled(Damage);
                }
            }
            return true;
        }


        /// <summary>
        /// Checks the ship against visible sprites, but only acts when the ship is ready. In the
        /// hit state the loop still runs and attaches frmMother to each sprite, yet nothing else
        /// happens and the result is false. It returns true at the first collision, so one call
        /// handles at most one sprite.
        /// </summary>
        public bool CheckForShipCollide(ShipSprite ship, frmMain frmMother)
        {
            if (ship.State == ShipSpriteStates.hit || ship.State == ShipSpriteStates.ready)
            {
                foreach (AlienSprite sprite in Sprites)
                {
                    // Each sprite is given the form the first time it is seen here; a sprite
                    // already holding one keeps it.
                    if (sprite.frmMother == null)
                    {
                        sprite.frmMother = frmMother;
                    }
                    if (sprite.State == AlienSpriteStates.visible && ship.SpriteRectangle.IntersectsWith(sprite.SpriteRectangle))
                    {
                        if (ship.State == ShipSpriteStates.ready)
                        {
                            // The Shots sign picks the case. With Shots >= 0 the ship takes 1 and
                            // the alien 50. With negative Shots the ship takes 5 and the alien
                            // only 1, which also marks the SpriteValue+1 scoring case in
                            // CheckForHitScore.
                            if (sprite.Shots >= 0)
                            {
                                // WeaponDown is only called when the ship survives the hit.
                                if (ship.HitHasKilled(1) == false)
                                {
                                    ship.WeaponDown();
                                }
                                sprite.HitHasKilled(50);
                            }
                            else
                            {
                                if (ship.HitHasKilled(5) == false)
                                {
                                    ship.WeaponDown();
                                }
                                sprite.HitHasKilled(1);
                            }
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Same test as CheckForShipCollide for a helper, using the same 1/50 and 5/1 damage split
        /// but without any WeaponDown. The outer check already limits it to the ready state, so the
        /// inner check always passes. It returns true at the first collision and false when there
        /// is none or the helper is not ready.
        /// </summary>
        public bool CheckForHelperCollide(HelperSprite helper, frmMain frmMother)
        {
            if (helper.State == ShipSpriteStates.ready)
            {
                foreach (AlienSprite sprite in Sprites)
                {
                    if (sprite.frmMother == null)
                    {
                        sprite.frmMother = frmMother;
                    }
                    if (sprite.State == AlienSpriteStates.visible && helper.SpriteRectangle.IntersectsWith(sprite.SpriteRectangle))
                    {
                        if (helper.State == ShipSpriteStates.ready)
                        {
                            if (sprite.Shots >= 0)
                            {
                                helper.HitHasKilled(1);
                                sprite.HitHasKilled(50);
                            }
                            else
                            {
                                helper.HitHasKilled(5);
                                sprite.HitHasKilled(1);
                            }
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Resets the first NoOfSprites entries of Sprites and links each back to this wave. Every
        /// factory calls it last, after the script and the reset steps and positions are set, so
        /// Reset can read them.
        /// </summary>
        public void ResetWave()
        {
            for (int i = 0; i < this.NoOfSprites; i++)
            {
                ScriptedSprite sprite = Sprites[i] as ScriptedSprite;
                sprite.Reset();
                sprite.CurrentAttackWave = this;
            }
        }

        /// <summary>
        /// True when no sprite in the list is alive. An empty Sprites list also gives true.
        /// </summary>
        public bool WaveDestroyed()
        {
            foreach (ScriptedSprite sprite in Sprites)
            {
                if (sprite.IsAlive) return false;
            }
            return true;
        }

        
        #region Waves

        /// <summary>
        /// R multiplies a value by the speed factor and is used for per-step distances. For
        /// example, R(1.5, 4) = 6.
        /// </summary>
        private static float R(double one, int two)
        {
            return Convert.ToSingle(one * Convert.ToDouble(two));
        }
        private static float R(double one, float two )
        {
            return Convert.ToSingle(one * Convert.ToDouble(two));
        }
        /// <summary>
        /// D divides a value by the speed factor, returning a float.
        /// </summary>
        private static float D(double one, int two)
        {
            return Convert.ToSingle(Convert.ToDouble(two) / one);
        }
        private static float D(double one, float two)
        {
            return Convert.ToSingle(Convert.ToDouble(two) / one);
        }
        /// <summary>
        /// Ri multiplies and rounds by adding 0.5 before Convert.ToInt32.
        /// </summary>
        private static int Ri(double one, int two)
        {
            return Convert.ToInt32(one * Convert.ToDouble(two) + 0.5);
        }
        private static int Ri(double one, float two)
        {
            return Convert.ToInt32(one * Convert.ToDouble(two) + 0.5);
        }
        /// <summary>
        /// Di divides a step count by the speed factor and rounds, so a faster wave takes fewer
        /// steps. Example: Di(4, 50) = 12.5 + 0.5 = 13. Paired with R on the distance, the product
        /// of distance and steps stays close to the unscaled value.
        /// </summary>
        private static int Di(double one, int two)
        {
            return Convert.ToInt32(Convert.ToDouble(two) / one + 0.5);
        }
        private static int Di(double one, float two)
        {
            return Convert.ToInt32(Convert.ToDouble(two) / one + 0.5);
        }

        /// <summary>
        /// One percent of the horizontal range the sprite's left edge can take inside the bounding
        /// rectangle. Factories express positions as multiples of it, so 100 * Xf is the rightmost
        /// left-edge position.
        /// </summary>
        private static float Xf;
        /// <summary>
        /// One percent of the vertical range for the sprite's top edge, used like Xf.
        /// </summary>
        private static float Yf;

        /// <summary>
        /// Size of the first sprite of the wave being built, captured by setStatics.
        /// </summary>
        private static int spriteWidth;
        private static int spriteHeight;

        /// <summary>
        /// Sets the shared scale factors from the bounding rectangle and a sprite's size. They are
        /// static, so the values from the last call are used by every factory until the next one.
        /// Example: a width of 800 and a sprite 40 wide give Xf = (800 - 40) / 100 = 7.6, so 100 *
        /// Xf = 760.
        /// </summary>
        public static void setStatics(System.Drawing.Rectangle rect, ScriptedSprite sprite)
        {
            spriteWidth = sprite.SpriteRectangle.Width;
            spriteHeight = sprite.SpriteRectangle.Height;
            Xf = (float)(rect.Width - spriteWidth) / 100;
            Yf = (float)(rect.Height - spriteHeight) / 100;
        }

        /// <summary>
        /// Builds a single-sprite wave that enters at mid height and then loops through a chase,
        /// returns to its home point, pauses and jumps to random points. The random numbers are
        /// drawn once while building, so each pass of the loop repeats the same targets and pauses.
        /// </summary>
        public static AttackWave Final01(int StartX, int StartY, int spriteValue, int HitLimit, int Shots, int Damage, double speed, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            int noOfSprites = 1;
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            // With a gap of 0, the single intro pause only gives the sprite a reset step at item
            // 0.
            AttackWave.BuildIntroList(moves, moves.NoOfSprites, 0);

            // Half the bitmap size, subtracted so StartX and StartY name the sprite's centre
            // rather than its corner.
            int XShift = (int)(bitmap.Width / 2);
            int YShift = (int)(bitmap.Height / 2);
            int i = 0;
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point(StartX - XShift, StartY - YShift);
                i++;
            }

            Random r = new Random();
            float tmpx = 0;
            float tmpy = 0;


            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            
            

            // Home point: StartX horizontally, half the height (50 * Yf) vertically. The loop
            // returns here with 30-step moves.
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 50));
            
            // Start of Loop

            
            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));    

            // Chase speed 3 scaled by speed, lasting 40 to 60 steps divided by speed; the upper
            // bound of Random.Next is exclusive, hence 61.
            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed,3), Di(speed,r.Next(40, 61))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));
            
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));
            
            // (int)Xf truncates before multiplying, so the range is a little narrower than 15 to
            // 80 percent. Example: Xf = 7.6 uses 7, giving 105 to 561.
            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            // The target coordinates go through R as well, so a speed other than 1 moves the
            // target point along with the step count.
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed,tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));
            
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed, tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));

            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed, tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));

            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed, tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));

            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed, tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));

            // Jumps back to the Restart label, so the sprite loops until it dies.
            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));

            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Same single-sprite pattern as Final01, with an opening that twice rises to mid height,
        /// pauses and drops back to the start point before the loop. The first Shield step gets
        /// 100000 and the second gets the caller's HitLimit, both tied to this wave's sprite.
        /// </summary>
        public static AttackWave Final02(int StartX, int StartY, int spriteValue, int HitLimit, int Shots, int Damage, double speed, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            int noOfSprites = 1;
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);
            // After construction the global index is the slot of the wave's only sprite, so this
            // captures that sprite.
            int index = Variables.AlienSpritesIndex;
            // Overrides the HitLimit set by the constructor, so the sprite starts with 100000
            // until a Shield step changes it.
            Variables.AlienSprites[index].HitLimit = 100000;

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, 0);

            int XShift = (int)(bitmap.Width / 2);
            int YShift = (int)(bitmap.Height / 2);
            int i = 0;
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point(StartX - XShift, StartY - YShift);
                i++;
            }

            Random r = new Random();
            float tmpx = 0;
            float tmpy = 0;


            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));



            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 50));
            moves.ScriptItems.Add(new SpriteScriptStepPause(200));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, StartY - YShift, 75));
            moves.ScriptItems.Add(new SpriteScriptStepShield(100000, Variables.AlienSprites[index]));
            moves.ScriptItems.Add(new SpriteScriptStepPause(100));

            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 50));
            moves.ScriptItems.Add(new SpriteScriptStepPause(200));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, StartY - YShift, 75));
            moves.ScriptItems.Add(new SpriteScriptStepShield(HitLimit, Variables.AlienSprites[index]));
            moves.ScriptItems.Add(new SpriteScriptStepPause(100));

            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 50));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            // Start of Loop

            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));

            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed,3), Di(speed,r.Next(40, 61))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));

            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed,tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));

            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed, tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));

            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed, tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));

            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed, tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(StartX - XShift, 50 * Yf - YShift, 30));

            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(30, 60)));

            tmpx = r.Next(15 * (int)Xf, 80 * (int)Xf + 1);
            tmpy = r.Next(15 * (int)Yf, 80 * (int)Yf + 1);
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(R(speed, tmpx), R(speed, tmpy), Di(speed, r.Next(20, 51))));

            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));

            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Single-sprite wave for one slot of a row formation: it rises from below to its row,
        /// slides sideways by a distance that depends on its column, then pauses and chases in a
        /// loop. The intro length encodes the grid slot, so sprites of one formation arrive in
        /// turn.
        /// </summary>
        public static AttackWave RowFromBottom(int spriteValue, int HitLimit, int Shots, int Damage, int spriteGap, int xNr, int yNr, int MaxX, bool left, double speed, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            int noOfSprites = 1;
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            // One pause per grid slot before this one, counted as rows of 10. Example: yNr = 2 and
            // xNr = 3 give 13 pauses of spriteGap, all ahead of the single sprite because it
            // resets to item 0.
            AttackWave.BuildIntroList(moves, moves.NoOfSprites*((yNr-1)*10+xNr), spriteGap);

            int i = 0;
            double startX = 0;
            int dir = 1;
            // Entering from the right starts at Xf * 100 - spriteWidth, which is rect.Width minus
            // two sprite widths, and reverses the sideways direction.
            if (!left)
            {
                startX = Xf * 100 - spriteWidth;
                dir = -1;
            }
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                // 110 * Yf places the sprite below the top-edge range, so it starts out of view at
                // the bottom.
                sprite.ResetSpritePosition = new Point(Convert.ToInt32(startX), Convert.ToInt32(110 * Yf));
                i++;
            }

            Random r = new Random();
 
            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));

            // Row height in pixels: row 1 stops at y = 5, row 2 at 2 * spriteHeight + 5, and so
            // on.
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(Convert.ToInt32(startX),(yNr-1) * 2 * spriteHeight + 5, Di(speed, 100))); 
            // 50 / MaxX is integer division, and the step count shrinks with the column number.
            // Example: MaxX = 10 and xNr = 3 give 5 * 8 - 5 = 35 steps of 2 * Xf, so column 1
            // slides farthest.
            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, Convert.ToInt32(2 * Xf * dir)), 0, Di(speed, 50 / MaxX * (MaxX + 1 - xNr) - 5)));

            
            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));

            // Drawn once, so each loop pass waits the same 60 to 599 steps.
            int Wait = r.Next(60, 600);

            moves.ScriptItems.Add(new SpriteScriptStepPause(Wait));
            int i1 = (r.Next(2, 5));
            int i2 = (r.Next(30, 80));
           
            // Chase speed 2 to 4 and duration 30 to 79, both fixed at build time and scaled by
            // speed.
            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed, i1), Di(speed, i2)));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));

            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Same as RowFromBottom, except the sprite starts at y = -100 above the area and reaches
        /// its row in Di(speed, 25) steps instead of 100.
        /// </summary>
        public static AttackWave RowFromAbove(int spriteValue, int HitLimit, int Shots, int Damage, int spriteGap, int xNr, int yNr, int MaxX, bool left, double speed, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            int noOfSprites = 1;
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites * ((yNr - 1) * 10 + xNr), spriteGap);

            int i = 0;
            double startX = 0;
            int dir = 1;
            if (!left)
            {
                startX = Xf * 100 - spriteWidth;
                dir = -1;
            }
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point(Convert.ToInt32(startX), -100);
                i++;
            }

            Random r = new Random();

            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));

            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(Convert.ToInt32(startX), (yNr - 1) * 2 * spriteHeight + 5, Di(speed, 25)));
            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, Convert.ToInt32(2 * Xf * dir)), 0, Di(speed, 50 / MaxX * (MaxX + 1 - xNr) - 5)));


            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));

            int Wait = r.Next(60, 600);

            moves.ScriptItems.Add(new SpriteScriptStepPause(Wait));
            int i1 = (r.Next(2, 5));
            int i2 = (r.Next(30, 80));

            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed, i1), Di(speed, i2)));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));

            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// A line of sprites that sweeps full width, steps down, and sweeps back four times, then
        /// stops. Every horizontal leg multiplies by speed and divides its steps by it, so the
        /// distance per leg stays near 2 * Xf * 50 = 100 * Xf, the full range.
        /// </summary>
        public static AttackWave Snake(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, bool left, double speed, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            int StartX = 0;
            if (!left)
            {
                // A right-side start sits at the rightmost left-edge position.
                StartX = Convert.ToInt32(100 * Xf);
            }
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point(StartX, 0);
                i++;
            }


            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));

            // A right-side start first adds one leftward sweep and one drop, so the four-pass loop
            // below, which starts by moving right, begins from the left edge.
            if (!left)
            {
                moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed,-2 * Xf), 0, Di(speed,50)));
                moves.ScriptItems.Add(new SpriteScriptStepMove(0, R(speed, 2 * Yf), Di(speed, 8)));                
            }
            for (int j = 1; j <= 4; j++)
            {
                moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, 2 * Xf), 0, Di(speed, 50)));
                // Each drop is 2 * Yf over 8 steps, about 16 percent of the height.
                moves.ScriptItems.Add(new SpriteScriptStepMove(0, R(speed, 2 * Yf), Di(speed, 8)));
                moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, -2 * Xf), 0, Di(speed, 50)));
                moves.ScriptItems.Add(new SpriteScriptStepMove(0, R(speed, 2 * Yf), Di(speed, 8)));
            }
            // After the last pass the script stops rather than looping.
            moves.ScriptItems.Add(new SpriteScriptStepStop());
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Sprites spawn at random points off one side, 5 to 50 percent of the width beyond the
        /// edge and 25 to 75 percent down. They cross diagonally, rising, and then the script
        /// stops. Over 70 steps the move covers about 210 * Xf across and 70 * Yf up, so they leave
        /// the far side.
        /// </summary>
        public static AttackWave BirdLike(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, bool left, double speed, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            Random r = new Random();
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                if (left)
                {
                    sprite.ResetSpritePosition = new Point(r.Next(Convert.ToInt32(-50 * Xf), Convert.ToInt32(-5 * Xf)), r.Next(Convert.ToInt32(25 * Yf), Convert.ToInt32(75 * Yf)));
                }
                else
                {
                    sprite.ResetSpritePosition = new Point(r.Next(Convert.ToInt32((100 + 5) * Xf), Convert.ToInt32((100 + 50) * Xf)), r.Next(Convert.ToInt32(25 * Yf), Convert.ToInt32(75 * Yf)));
                }
                i++;
            }


            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));

            if (left)
            {
                moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed,3 * Xf), R(speed,-Yf), Di(speed,70)));
            }
            else
            {
                moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed,-3 * Xf), R(speed,-Yf), Di(speed,70)));
            }
            moves.ScriptItems.Add(new SpriteScriptStepStop());
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Sprites drop one by one from y = -100 at random columns between 25 and 75 percent,
        /// falling about 240 * Yf over the whole move, which passes the full height, and then the
        /// script stops.
        /// </summary>
        public static AttackWave OneOnOne(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, double speed, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            Random r = new Random();
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point((int)(r.Next(25, 76) * Xf), -100);
                i++;
            }

            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));

            moves.ScriptItems.Add(new SpriteScriptStepMove(0, R(speed,1 * Yf), Di(speed,240)));
            moves.ScriptItems.Add(new SpriteScriptStepStop());
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Each sprite spawns off a randomly chosen side, flies to a shared random point in the
        /// middle half of the area, and then loops through a four-leg drift and a short chase.
        /// </summary>
        public static AttackWave FromAllSides(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, double speed, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            Random r = new Random();
            int bitmapWidth = bitmap.Width;
            int bitmapHeight = bitmap.Height;
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                // Random.Next(1, 5) returns 1 to 4, one per side. The bitmap size is added to the
                // offset so the whole sprite starts outside.
                switch (r.Next(1, 5))
                {
                    case 1: // From Left
                        sprite.ResetSpritePosition = new Point(r.Next(Convert.ToInt32(-25 * Xf), Convert.ToInt32(-5 * Xf)) - bitmapWidth, r.Next(0, Convert.ToInt32(100 * Yf)));
                        break;
                    case 2: // From Right
                        sprite.ResetSpritePosition = new Point(r.Next(Convert.ToInt32((100 + 5) * Xf), Convert.ToInt32((100 + 25) * Xf)) + bitmapWidth, r.Next(0, Convert.ToInt32(100 * Yf)));
                        break;
                    case 3: // From Above
                        sprite.ResetSpritePosition = new Point(r.Next(0, Convert.ToInt32(100 * Xf)), r.Next(Convert.ToInt32(-25 * Yf), Convert.ToInt32(-5 * Yf)) - bitmapHeight);
                        break;
                    case 4: // From Below
                        sprite.ResetSpritePosition = new Point(r.Next(0, Convert.ToInt32(100 * Xf)), r.Next(Convert.ToInt32((100 + 5) * Yf), Convert.ToInt32((100 + 25) * Yf)) + bitmapHeight);
                        break;
                }
                i++;
            }

            // These timings and speeds are drawn once and shared by every sprite in the loop
            // below.
            int XFirstWaitTime = r.Next(5, 10);
            int YFirstWaitTime = r.Next(5, 10);
            int XFirstSpeed = r.Next(0, 4);
            int YFirstSpeed = r.Next(0, 3);
            int XSecondSpeed = r.Next(0, 3);
            int YSecondSpeed = r.Next(0, 4);

            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            moves.ScriptItems.Add(new SpriteScriptStepPause(40));

            // One MoveTo target shared by all sprites, drawn from 25 to 75 percent in both
            // directions.
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(r.Next(Convert.ToInt32(25 * Xf), Convert.ToInt32(75 * Xf)), r.Next(Convert.ToInt32(25 * Yf), Convert.ToInt32(75 * Yf)), Di(speed, r.Next(75, 150))));

            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));
            // Legs one and three cancel, as do legs two and four: the same scaled amounts with
            // opposite signs over the same step counts. So the drift returns to where it began,
            // and only the chase moves the loop's starting point.
            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, XFirstSpeed*Xf), R(speed, YFirstSpeed*Yf), Di(speed, XFirstWaitTime)));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(5, 21)));

            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, -1 * XSecondSpeed * Xf), R(speed, -1 * YSecondSpeed * Yf), Di(speed, YFirstWaitTime)));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(5, 21)));

            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, -1 * XFirstSpeed * Xf), R(speed, -1 * YFirstSpeed * Yf), Di(speed, XFirstWaitTime)));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(5, 21)));

            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, XSecondSpeed * Xf), R(speed, YSecondSpeed * Yf), Di(speed, YFirstWaitTime)));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(5, 21)));

            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed,2), Di(speed,20)));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Sprites enter from just above at one column, set by xPos, and settle at 10 percent
        /// height. When move is true they then loop through the same four-leg drift and chase as
        /// FromAllSides. When move is false the script ends after the MoveTo.
        /// </summary>
        public static AttackWave FirstWave(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, double xPos, bool move, double speed, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            Random r = new Random();
            int XFirstWaitTime = r.Next(5, 10);
            int YFirstWaitTime = r.Next(5, 10);
            int XFirstSpeed = r.Next(0, 4);
            int YFirstSpeed = r.Next(0, 3);
            int XSecondSpeed = r.Next(0, 3);
            int YSecondSpeed = r.Next(0, 4);
            // xPos from 0 to 1 maps to 25 to 75 percent of the width. Example: xPos = 0.5 gives 25
            // * Xf + 25 * Xf = 50 * Xf.
            double startpoint = xPos * 50 * Xf + 25 * Xf;
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point(Convert.ToInt32(startpoint + 0.5), Convert.ToInt32(-10 * Yf));
                i++;
            }

            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));

            moves.ScriptItems.Add(new SpriteScriptStepPause(60));
            moves.ScriptItems.Add(new SpriteScriptStepMoveTo(Convert.ToInt32(startpoint + 0.5), 10 * Yf, Di(speed, 10)));

            if(move == true){
            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));
            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, XFirstSpeed * Xf), R(speed, YFirstSpeed * Yf), Di(speed, XFirstWaitTime)));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(5, 21)));

            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, -1 * XSecondSpeed * Xf), R(speed, -1 * YSecondSpeed * Yf), Di(speed, YFirstWaitTime)));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(5, 21)));

            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, -1 * XFirstSpeed * Xf), R(speed, -1 * YFirstSpeed * Yf), Di(speed, XFirstWaitTime)));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(5, 21)));

            moves.ScriptItems.Add(new SpriteScriptStepMove(R(speed, XSecondSpeed * Xf), R(speed, YSecondSpeed * Yf), Di(speed, YFirstWaitTime)));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(5, 21)));

            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed,2), Di(speed,20)));
            moves.ScriptItems.Add(new SpriteScriptStepPause(r.Next(5, 21)));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));
            }

            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Unscaled by speed: sprites enter diagonally from (-100, -100), since 2 × 50 = 100
        /// cancels the offset, and then circle a clockwise square of sides 100 * Xf and 100 * Yf
        /// forever. The label and goto both use lowercase "restart".
        /// </summary>
        public static AttackWave ClockSquareDance(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point(-100, -100);
                i++;
            }


            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            moves.ScriptItems.Add(new SpriteScriptStepMove(2, 2, 50));
            moves.ScriptItems.Add(new SpriteScriptStepLabel("restart"));
            moves.ScriptItems.Add(new SpriteScriptStepMove(2 * Xf, 0, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, 2 * Yf, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(-2 * Xf, 0, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, -2 * Yf, 50));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("restart"));
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Same entry and one clockwise lap as ClockSquareDance, then an endless chase of speed 2
        /// for 150 steps, with fixed values not scaled by speed.
        /// </summary>
        public static AttackWave ClockSquareDanceAttack(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point(-100, -100);
                i++;
            }


            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            moves.ScriptItems.Add(new SpriteScriptStepMove(2, 2, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(2 * Xf, 0, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, 2 * Yf, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(-2 * Xf, 0, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, -2 * Yf, 50));
            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));
            moves.ScriptItems.Add(new SpriteScriptStepChase(2, 150));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Sprites start at (200 * Xf, -100 * Yf). The first move of -2 * Xf, 2 * Yf over 50 steps
        /// brings them by 100 percent each way to (100 * Xf, 0), the top-right corner. They then
        /// loop anticlockwise: left, down, right, up.
        /// </summary>
        public static AttackWave AntiClockSquareDance(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);
            
            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point((int)(200 * Xf), (int)(-100 * Yf));
                i++;
            }


            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            moves.ScriptItems.Add(new SpriteScriptStepMove(-2 * Xf, 2 * Yf, 50));
            moves.ScriptItems.Add(new SpriteScriptStepLabel("restart"));
            moves.ScriptItems.Add(new SpriteScriptStepMove(-2 * Xf, 0, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, 2 * Yf, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(2 * Xf, 0, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, -2 * Yf, 50));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("restart"));
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// After one anticlockwise lap, the last leg is only 20 steps, so it stops 40 * Yf up at 60
        /// percent height. SpriteScriptStepEveryoneHere follows, and then a repeating chase with
        /// growing speed.
        /// </summary>
        public static AttackWave AntiClockSquareDanceMobAttack(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);
            
            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                sprite.ResetSpritePosition = new Point((int)(200 * Xf), (int)(-100 * Yf));
                i++;
            }


            // The entry and the first three legs match AntiClockSquareDance but are not inside a
            // loop; the lap is run only once.
            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            moves.ScriptItems.Add(new SpriteScriptStepMove(-2 * Xf, 2 * Yf, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(-2 * Xf, 0, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, 2 * Yf, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(2 * Xf, 0, 50));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, -2 * Yf, 20)); 
            // Placed after the shortened final leg, so each sprite reaches this step at the same
            // height before the chase steps.
            moves.ScriptItems.Add(new SpriteScriptStepEveryoneHere());
            moves.ScriptItems.Add(new SpriteScriptStepChase(1, 10));
            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));
            // The chase speeds 2, 3 and 4 use fixed values, not scaled through R and Di.
            moves.ScriptItems.Add(new SpriteScriptStepChase(2, 20));
            moves.ScriptItems.Add(new SpriteScriptStepChase(3, 20));
            moves.ScriptItems.Add(new SpriteScriptStepChase(4, 30));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// All sprites share item 0 as their reset step, so no intro pauses apply. They start
        /// together in an evenly spaced row just above the area and fall about 200 * Yf, twice the
        /// height, before stopping.
        /// </summary>
        public static AttackWave DiveBombFlat(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, double speed, int pause, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            int i = 0;
            // Spacing across the width. Example: 5 sprites and Xf = 7.6 give 152 px, so the x
            // values are 152 * i plus half the sprite width.
            float Distance = 100f / moves.NoOfSprites * Xf;

            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            // The optional pause only shifts the later steps; the reset step stays at item 0,
            // SetVisible, either way.
            if (pause > 0) moves.ScriptItems.Add(new SpriteScriptStepPause(pause));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, R(speed, 2 * Yf), Di(speed, 100)));
            moves.ScriptItems.Add(new SpriteScriptStepStop());

            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[0] as SpriteScriptStep;
                // y = -spriteHeight puts every sprite just above the top edge at the same height,
                // so they arrive in a flat line.
                sprite.ResetSpritePosition = new Point((int)(i * Distance + spriteWidth / 2 ), -spriteHeight);
                i++;
            }
            moves.ResetWave();
            return moves;
        }

        public static AttackWave DiveBombLeftLow(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, double speed, int pause, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            int i = 0;
            float Distance = 100f / moves.NoOfSprites * Xf;

            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            if (pause > 0) moves.ScriptItems.Add(new SpriteScriptStepPause(pause));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, R(speed, 2 * Yf), Di(speed, 100)));
            moves.ScriptItems.Add(new SpriteScriptStepStop());

            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[0] as SpriteScriptStep;
                // Sprite 0 starts highest, at -50 - N * spriteHeight, and each next sprite one
                // height lower, so the last sprite in the list enters first.
                sprite.ResetSpritePosition = new Point((int)(i * Distance + spriteWidth / 2 ), -50 - (moves.NoOfSprites - i) * spriteHeight);
                i++;
            }
            moves.ResetWave();
            return moves;
        }

        public static AttackWave DiveBombRightLow(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, double speed, int pause, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            int i = 0;
            float Distance = 100f / moves.NoOfSprites * Xf;

            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            if (pause > 0) moves.ScriptItems.Add(new SpriteScriptStepPause(pause));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, R(speed, 2 * Yf), Di(speed,100)));
            moves.ScriptItems.Add(new SpriteScriptStepStop());

            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[0] as SpriteScriptStep;
                // Sprite 0 starts at y = -50 and each next one a sprite height higher, so the
                // entry order runs from the first sprite to the last.
                sprite.ResetSpritePosition = new Point((int)(i * Distance + spriteWidth / 2 ), -50 - i * spriteHeight);
                i++;
            }
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Sprites drop in at random x from one half of the area, then home in with chases of
        /// rising speed (2, 3, 4) in an endless loop. Each chase speed goes through R and each
        /// duration through Di.
        /// </summary>
        public static AttackWave NastyHomers(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, bool left, double speed, int pause, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {            
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            Random r = new Random();
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                if (left)
                {
                    // Left picks 10 to 40 percent of the width and right picks 60 to 90; y = -50
                    // is just above the area.
                    sprite.ResetSpritePosition = new Point((int)(r.Next(10, 41) * Xf), -50);
                }
                else
                {
                    sprite.ResetSpritePosition = new Point((int)(r.Next(60, 91) * Xf), -50);
                }
                i++;
            }

            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            if (pause > 0) moves.ScriptItems.Add(new SpriteScriptStepPause(pause));
            // 2 per step over 25 steps at speed 1 covers the 50 pixels from the start at -50 down
            // to the top edge.
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, R(speed,2), Di(speed, 25)));
            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed,1), Di(speed,10)));

            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));

            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed,2), Di(speed,20)));
            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed,3), Di(speed,20)));
            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed,4), Di(speed,30)));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));
            moves.ResetWave();
            return moves;
        }

        /// <summary>
        /// Mirror of NastyHomers from below: sprites start 50 pixels under 100 * Yf and rise about
        /// 50 pixels before the homing loop starts.
        /// </summary>
        public static AttackWave NastyHomersFromBottom(int noOfSprites, int spriteValue, int spriteGap, int HitLimit, int Shots, int Damage, bool left, double speed, int pause, System.Drawing.Bitmap bitmap, System.Drawing.Rectangle boundingRectangle)
        {
            AttackWave moves = new AttackWave(noOfSprites, spriteValue, bitmap, boundingRectangle, HitLimit, Shots, Damage);

            setStatics(boundingRectangle, moves.Sprites[0] as ScriptedSprite);

            AttackWave.BuildIntroList(moves, moves.NoOfSprites, spriteGap);

            int i = 0;
            Random r = new Random();
            foreach (ScriptedSprite sprite in moves.Sprites)
            {
                sprite.ResetSpriteScriptStep = moves.ScriptItems[i] as SpriteScriptStep;
                if (left)
                {
                    sprite.ResetSpritePosition = new Point((int)(r.Next(10, 41) * Xf), (int)(100 * Yf + 50));
                }
                else
                {
                    sprite.ResetSpritePosition = new Point((int)(r.Next(60, 91) * Xf), (int)(100 * Yf + 50));
                }
                i++;
            }

            moves.ScriptItems.Add(new SpriteScriptStepSetVisible(true));
            if (pause > 0) moves.ScriptItems.Add(new SpriteScriptStepPause(pause));
            moves.ScriptItems.Add(new SpriteScriptStepMove(0, R(speed, -2), Di(speed, 25)));
            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed, 1), Di(speed, 10)));

            moves.ScriptItems.Add(new SpriteScriptStepLabel("Restart"));

            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed, 2), Di(speed, 20)));
            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed, 3), Di(speed, 20)));
            moves.ScriptItems.Add(new SpriteScriptStepChase(R(speed, 4), Di(speed, 30)));
            moves.ScriptItems.Add(new SpriteScriptStepGoto("Restart"));
            moves.ResetWave();
            return moves;
        }
        #endregion

    }
}
