/*
 * Runs one alien through visible, hit, exploding and invisible states, drawing it each frame and
 * sometimes firing. HitHasKilled adds damage and picks the next state, and the State setter plays
 * the sound when the alien starts exploding. Draw acts on the state. A visible alien animates and
 * may fire through frmMother, a hit alien flashes for one frame, and an exploding alien plays its
 * explosion frames and then dies. Reset leaves the alien invisible, so it has to be made visible
 * before it draws or fires.
 */
using System;
using System.Drawing;

namespace GInvaders {
    public class AlienSprite : ScriptedSprite {
        #region Fields

        public AnimatedBitmap SpriteAnimatedBitmap;
        public AnimatedBitmap ExplosionAnimatedBitmap;

        public Sound explodeSound;

        private Brush hitBrush = new SolidBrush(Color.Red);

        public frmMain frmMother;
        /// <summary>
        /// Shots left: zero stops firing, a positive count drops by one per shot, and a negative
        /// count never runs down.
        /// </summary>
        public int shots = 2;
        public int Damage = 1;
        public int hitCount = 0;
        public int HitLimit = 2;

        private AlienSpriteStates state;
        #endregion Fields

        #region Methods

        public AlienSprite(Bitmap inSpriteBitmap, Rectangle inBoundingRectangle)
            : base(new Rectangle(0, 0, 10, 10), inBoundingRectangle) {
            SpriteAnimatedBitmap = new AnimatedBitmap(inSpriteBitmap);

            ExplosionAnimatedBitmap = new AnimatedBitmap(Variables.explosionBitmap);


            SpriteRectangle.Width = SpriteAnimatedBitmap.FrameWidth;
            SpriteRectangle.Height = SpriteAnimatedBitmap.FrameHeight;

            if (Settings.PlaySound) {
                explodeSound = Variables.explodeSound;
            }

            Reset();
        }

        /// <summary>
        /// Adds power to the hits taken and shows the matching damage row. With HitLimit 2, a first
        /// hit of power 1 leaves the alien hit, and a second makes it explode and returns true.
        /// </summary>
        public bool HitHasKilled(int power) {
            hitCount += power;
            SpriteAnimatedBitmap.RowNo = hitCount;
            if (hitCount >= HitLimit) {
                hitCount = 0;
                State = AlienSpriteStates.exploding;
                return true;
            }
            State = AlienSpriteStates.hit;
            return false;
        }

        public AlienSpriteStates State {
            get {
                return state;
            }
            set {
                // Only entering exploding has a side effect, the sound. The other states are just
                // stored.
                switch (value) {
                case AlienSpriteStates.exploding:
                    if (Settings.PlaySound) {
                        explodeSound.Play();
                    }
                    break;
                case AlienSpriteStates.hit:
                    break;
                case AlienSpriteStates.visible:
                    break;
                case AlienSpriteStates.invisible:
                    break;
                }
                state = value;
            }
        }

        public override bool Visible {
            get {
                return state == AlienSpriteStates.visible;
            }
            set {
                // Writes the field directly, so hiding or showing never plays the sound. Hit and
                // exploding both read as not visible.
                if (value) {
                    state = AlienSpriteStates.visible;
                }
                else {
                    state = AlienSpriteStates.invisible;
                }
            }
        }

        public int Shots {
            get {
                return shots;
            }
            set {
                // A positive count is scaled by the shield setting, e.g. 3 with shield 2 gives 6
                // shots.
                if (value > 0)
                    shots = value * Settings.AlienShield;
                else
                    shots = value;
            }
        }


        public override void Draw(Graphics g) {
            if (Variables.Closed) {
                return;
            }

            switch (State) {
            case AlienSpriteStates.visible:
                SpriteAnimatedBitmap.Draw(g, SpriteRectangle);


                SpriteAnimatedBitmap.FrameNo += 1; ;

                // There is no shot when out of shots, when touching an edge, or within 30 pixels
                // of the bottom. With bounding height 480 and sprite height 20, the alien fires
                // only while Y is under 430.
                if (!(shots == 0 ||
                    SpriteRectangle.X <= 0 ||
                    SpriteRectangle.Y <= 0 ||
                    SpriteRectangle.X + SpriteRectangle.Width >= BoundingRectangle.Width ||
                    SpriteRectangle.Y + SpriteRectangle.Height >= BoundingRectangle.Height - 30)
                    ) {
                    int hitChance = Settings.AlienShield;
                    // A negative count never runs out, and it also doubles the odds.
                    if (shots < 0) {
                        hitChance *= 2;

                    }
                    // Fires when 1..400 falls at or under the chance, e.g. shield 2 gives 2 in 400
                    // per frame. The sprites share one generator, so aliens drawn in the same tick
                    // roll apart.
                    if (rand.Next(1, 401) <= hitChance) {
                        frmMother.AlienFireIt(SpriteRectangle, Damage, shots);

                        if (shots > 0) {
                            shots--;
                        }
                    }
                }
                break;


            case AlienSpriteStates.hit:

                // The red disc, inset 2 pixels and drawn behind the sprite, shows the hit for one
                // frame only.
                g.FillEllipse(hitBrush,
                    SpriteRectangle.X + 2,
                    SpriteRectangle.Y + 2,
                    SpriteRectangle.Width - 4,
                    SpriteRectangle.Height - 4);

                SpriteAnimatedBitmap.Draw(g, SpriteRectangle);
                state = AlienSpriteStates.visible;
                break;

            case AlienSpriteStates.exploding:

                ExplosionAnimatedBitmap.Draw(g, SpriteRectangle);
                ExplosionAnimatedBitmap.FrameNo += 1;

                // FrameNo returning to 0 after the increment ends the explosion, and only then is
                // the alien hidden and marked dead.
                if (ExplosionAnimatedBitmap.FrameNo == 0) {
                    State = AlienSpriteStates.invisible;
                    IsAlive = false;
                }
                break;
            }

        }

        public override void Reset() {
            base.Reset();
            hitCount = 0;
            SpriteAnimatedBitmap.RowNo = 0;
            // Set directly so a reset never plays the sound.
            state = AlienSpriteStates.invisible;
        }
        #endregion Methods
    }
}
