/*
 * Sprites for a vertical shooter drawn with System.Drawing. Each sprite moves its SpriteRectangle
 * in Update, paints it in Draw and restores it in Reset, with BoundingRectangle as the play area.
 * AnimatedBitmap cuts a sprite sheet into columns (frames) and rows, and the ship, helper and
 * pickup sprites advance its FrameNo on every Draw, so their animation speed follows the draw
 * rate. Explosions end when FrameNo wraps back to 0, and the owner then changes state. Sprites
 * share global flags in Variables and Settings: Closed stops all drawing, GalaxyFreed drives the
 * star warp, and ShootAfterUpdate carries a shot request from the helper.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
namespace GInvaders
{
	/// <summary>
	/// Common base for every sprite; derived classes decide how state, movement and drawing
	/// interact.
	/// </summary>
	public abstract class	BaseSprite
	{
		/// <summary>
		/// SpriteRectangle is the on-screen position and size; BoundingRectangle is the area used
		/// for placement, wrapping and clamping.
		/// </summary>
		public	Rectangle	SpriteRectangle,
							BoundingRectangle, 
							StartPos;
		/// <summary>
		/// One generator with a fixed seed is shared by all sprites that use it, so star layouts
		/// and palettes repeat from run to run as long as sprites are created in the same order.
		/// </summary>
		protected static Random         rand = new Random(1);

		public abstract	void Draw(Graphics g);
		public  abstract  void Update();
		public  abstract  void Reset();
		/// <summary>
		/// Rectangle is a struct, so each sprite holds its own copy and moving one sprite never
		/// moves another.
		/// </summary>
		public	BaseSprite(Rectangle inSpriteRectangle, Rectangle inBoundingRectangle)
		{
			SpriteRectangle = inSpriteRectangle;
			BoundingRectangle = inBoundingRectangle;
		}

	}
	/// <summary>
	/// Falling pickup: while visible it sinks Speed pixels per Update with random sideways drift;
	/// Show drops it at a point and Reset or GetBonus hides it again.
	/// </summary>
	public class	ShieldWeaponSprite : BaseSprite
	{
		public	AnimatedBitmap	SpriteAnimatedBitmap;

		public int				Speed = 1;
		private	ShieldSpriteType		stype;
		private	ShieldSpriteState		state;
		public ShieldSpriteType SType
		{
			get { return stype; }
			set
			{
				switch (value)
				{
					case ShieldSpriteType.shield:
                        break;
					case ShieldSpriteType.weapon:
                        break;
                }
				stype = value;
			}
		}
		public ShieldSpriteState State
		{
			get { return state; }
			set
			{
				switch (value)
				{
					case ShieldSpriteState.visible:
						break;
					case ShieldSpriteState.invisible:
						break;
				}
				state = value;
			}
		}
		/// <summary>
		/// With Speed 1, each visible Update moves down 1 pixel and sideways by Next(-2, 3), which
		/// is from -2 to 2 pixels.
		/// </summary>
		public override void Update()
		{
			switch (state)
			{
				case (ShieldSpriteState.visible):
					SpriteRectangle.Y += Speed;
					// This local generator hides the shared static one, so the drift takes no
					// values from the seeded sequence the stars depend on.
					Random rand = new Random();
					SpriteRectangle.X += rand.Next(-2 * Speed, 2 * Speed + 1);
					break;
				case (ShieldSpriteState.invisible):
					break;
			}
		}
		/// <summary>
		/// Each visible draw shows the current frame and steps to the next; the FrameNo setter
		/// wraps it back to 0 after the last frame.
		/// </summary>
		public override void Draw(Graphics g)
		{
            if (Variables.Closed)
                return;
			switch (state)
			{
				case (ShieldSpriteState.visible):
					SpriteAnimatedBitmap.Draw(g, SpriteRectangle);
					SpriteAnimatedBitmap.FrameNo++;
					break;
				case (ShieldSpriteState.invisible):
					break;
			}
		}
		/// <summary>
		/// The constructor calls this, so a new pickup starts hidden and showing the first row of
		/// its sheet.
		/// </summary>
		public override void Reset()
		{
			state = ShieldSpriteState.invisible;
			SpriteAnimatedBitmap.RowNo = 0;
		}
		/// <summary>
		/// Writes the field directly, bypassing the SType setter.
		/// </summary>
		public void Init(ShieldSpriteType type)
		{
			stype = type;
		}
		/// <summary>
		/// Only a hidden pickup is placed; calling this while one is already falling leaves it
		/// where it is.
		/// </summary>
		public void Show(int x, int y)
		{
			if (state == ShieldSpriteState.invisible)
			{
				SpriteRectangle.X = x;
				SpriteRectangle.Y = y;
				state = ShieldSpriteState.visible;
			}
		}
		/// <summary>
		/// Collecting only hides the pickup; this sprite applies no effect itself.
		/// </summary>
		public void GetBonus()
		{
			Reset();
		}
		/// <summary>
		/// The 10x10 size given to the base is replaced by the frame size measured from the sheet.
		/// </summary>
		public	ShieldWeaponSprite(Bitmap inSpriteBitmap,
								   Rectangle inBoundingRectangle) : base(new Rectangle(0, 0, 10, 10), inBoundingRectangle)
		{
			SpriteAnimatedBitmap = new AnimatedBitmap(inSpriteBitmap);
			SpriteRectangle.Width = SpriteAnimatedBitmap.FrameWidth;
			SpriteRectangle.Height = SpriteAnimatedBitmap.FrameHeight;
			Reset();
		}
	}
    /// <summary>
    /// White round star that scrolls down and wraps to the top; while the galaxy is freed it speeds
    /// up and stretches into a streak, then slows and shrinks back.
    /// </summary>
    public class BackgroundStarSprite : BaseSprite
    {
        public const int backgroundStarWidth = 1;
        public const int backgroundStarWidthMax = 4;
		public BackgroundStarSprite(Rectangle inBoundingRectangle)
            : base(new Rectangle(), inBoundingRectangle)
        {
            // Next(1, 4) gives a diameter of 1 to 3 pixels, and subtracting it from the area size
            // keeps the whole star inside.
            int star = rand.Next(1, backgroundStarWidthMax);
            this.SpriteRectangle = new Rectangle(rand.Next(inBoundingRectangle.Width - star),
                                                  rand.Next(inBoundingRectangle.Height - star),
												  star, star);
            this.BoundingRectangle = inBoundingRectangle;
            // Remembers the starting size so the height can be restored once the warp ends.
            this.OrigRect = SpriteRectangle;

        }
        private static Brush backgroundStarBrush = new SolidBrush(System.Drawing.Color.White);
        /// <summary>
        /// Static, so one speed is shared by every plain star and any star's Update changes how
        /// fast all of them move.
        /// </summary>
        public static int backgroundStarSpeed = 1;
        private int CountSpeed;
        private Rectangle OrigRect;
        public override void Draw(Graphics g)
        {
            if (Variables.Closed) return;
            g.FillEllipse(backgroundStarBrush, this.SpriteRectangle);
        }
        private int MaxSpeed = 40;
        public override void Update()
        {
            //Game Freed
            if (Variables.GalaxyFreed && Variables.GalaxyFreedi < 1)
            {
                // While GalaxyFreedi is between -20 and 0 the stars accelerate; below -20 they
                // decelerate.
                if (Variables.GalaxyFreedi >= -20)
                {
                    if (backgroundStarSpeed < MaxSpeed)
                    {
                        CountSpeed++;
                        // Each star counts its own calls, and every third call adds 1 to the
                        // shared speed and 5 to its own height. With 30 stars the shared speed
                        // therefore climbs by about 10 per frame until it reaches MaxSpeed.
                        if (CountSpeed > 0 && CountSpeed % 3 == 0)
                        {
                            backgroundStarSpeed++;
                            this.SpriteRectangle.Height += 5;
                        }
                    }
                }
                else
                {
                    // Slowing down takes 1 off the shared speed per call, so many stars bring it
                    // back to 1 within a few frames, while each streak shrinks by 5 pixels until
                    // it is no taller than 5.
                    if (backgroundStarSpeed > 1) backgroundStarSpeed--;
                    if (SpriteRectangle.Height > 5) SpriteRectangle.Height -= 5;
                }
            }
            else
            {
                // Outside the warp the speed is forced back to 1 and the streak height returns to
                // the star's original size.
                backgroundStarSpeed = 1;
                if (SpriteRectangle.Height != OrigRect.Height)
                    SpriteRectangle.Height = OrigRect.Height;
            }
            SpriteRectangle.Y += backgroundStarSpeed;
            // A star that moves past the bottom restarts at the top at a new random column.
            if (this.SpriteRectangle.Y > this.BoundingRectangle.Height)
            {
                this.SpriteRectangle.Y = 0;
                this.SpriteRectangle.X = rand.Next(this.BoundingRectangle.Width - 1);
            }
        }

        public override void Reset()
        {
        }
    }
    /// <summary>
    /// Small square star that scrolls down 2 pixels per Update and cycles through a random palette,
    /// holding each colour for a random number of draws.
    /// </summary>
    public class ColoredBackgroundStarSprite : BaseSprite
    {
		public const  int		coloredBackgroundStarWidth = 3;
		public const  int		coloredBackgroundStarHeight = 3;
        public  const int       coloredBackgroundStarSpeed = 2;

		public ColoredBackgroundStarSprite(Rectangle inBoundingRectangle)
			: base(new Rectangle(), inBoundingRectangle)
		{
			// The position is picked so the 3x3 square fits inside the area.
			this.SpriteRectangle = new Rectangle(rand.Next(inBoundingRectangle.Width - coloredBackgroundStarWidth),
												  rand.Next(inBoundingRectangle.Height - coloredBackgroundStarHeight),
												  coloredBackgroundStarWidth,
												  coloredBackgroundStarHeight);
			this.BoundingRectangle = inBoundingRectangle;
		}

		/// <summary>
		/// Builds 5 to 14 brushes. Red and blue each take a value from 127, 191 or 255, and green
		/// takes 63, 127, 191 or 255, so every channel stays within the 0 to 255 range that
		/// FromArgb accepts.
		/// </summary>
		private static Brush[] buildBrushes(int seed)
		{
			int	brushCount = 5 + rand.Next(10);
			Brush[] brushes = new Brush[brushCount];
			int r;
			int b;
			int g;

			for (int i = 0; i < brushCount; i++)
			{
				r = 127 + 64 * rand.Next(3);
				b = 127 + 64 * rand.Next(3);
				g = 63 + 64 * rand.Next(4);

				brushes[i] = new SolidBrush(Color.FromArgb(r, g, b));
			}
			return brushes;
		}
		/// <summary>
		/// Static initialiser, so the palette is built once and shared by every coloured star.
		/// </summary>
		private static	Brush[]		 spriteBrushes = buildBrushes(1);
		private static	Brush		 brush = new SolidBrush(Color.White);
		/// <summary>
		/// colorCount indexes spriteBrushes; flickerCount counts draws against flickerLimit to time
		/// the next colour change.
		/// </summary>
		private int					 colorCount = 0;
		private int				     flickerCount = 0;
		private int				     flickerLimit = 0;

		public override void Draw(Graphics g)
		{
			g.FillRectangle(spriteBrushes[colorCount], this.SpriteRectangle);

			// On the first draw the count of 1 already exceeds the limit of 0, so the colour
			// changes at once. After that Next(100) sets a limit of 10 to 109, and the colour
			// holds for limit + 1 draws before moving to the next entry, wrapping at the end of
			// the palette.
			if (++flickerCount > flickerLimit)
			{
				flickerCount = 0;
				flickerLimit = 10 + rand.Next(100);
				colorCount++;
				if (colorCount == spriteBrushes.Length)
				{
					colorCount = 0;
				}
			}
		}
		/// <summary>
		/// Scrolls at a fixed speed unaffected by the warp, and wraps to the top at a random column
		/// that keeps the square inside the width.
		/// </summary>
		public override void Update()
		{
			this.SpriteRectangle.Y += coloredBackgroundStarSpeed;

			if (this.SpriteRectangle.Y > this.BoundingRectangle.Height)
			{
				this.SpriteRectangle.Y = 0;
				this.SpriteRectangle.X = rand.Next(this.BoundingRectangle.Width - coloredBackgroundStarWidth);
			}
		}

        public override void Reset()
        {
        }
	}
	/// <summary>
	/// Sprite sheet cut into a grid of equal cells: columns are animation frames and rows are
	/// variants (the ship uses rows to show damage), with the cell size measured from the sheet's
	/// own pixels.
	/// </summary>
	public class		AnimatedBitmap
	{
		private	Bitmap	spriteBitmap;

		public	int FrameWidth;
		public	int FrameHeight;

		public	int FrameCount;
		public	int RowCount;

		private	int[] xOffsets;
		private	int[] yOffsets;

		/// <summary>
		/// Setting a new sheet measures it again, so frame size, counts and offsets always match
		/// the current bitmap.
		/// </summary>
		public	Bitmap SpriteBitmap
		{
			get { return spriteBitmap; }
			set
			{
				spriteBitmap = value;
				setWidthAndHeight();
			}
		}
		private	int	frameNo;
		/// <summary>
		/// Wraps rather than clamps: one past the last frame gives 0 and -1 gives the last frame.
		/// Callers detect the end of a one-shot animation by incrementing and then checking for 0.
		/// </summary>
		public	int	FrameNo
		{
			get { return frameNo; }
			set
			{
				if (value < 0)
				{
					frameNo = FrameCount - 1;
				}
				else if (value >= FrameCount)
				{
					frameNo = 0;
				}
				else
				{
					frameNo = value;
				}
			}
		}
		private	int	rowNo;
		/// <summary>
		/// Clamps rather than wraps: with 3 rows, setting 5 gives row 2 and setting -1 gives row 0.
		/// </summary>
		public	int	RowNo
		{
			get { return rowNo; }
			set
			{
				if (value < 0)
				{
					rowNo = 0;
				}
				else if (value >= RowCount)
				{
					rowNo = RowCount - 1;
				}
				else
				{
					rowNo = value;
				}
			}
		}
		/// <summary>
		/// The colour at (0,0) marks the sheet's layout. The run of that colour along the top row
		/// gives the cell width, and the run down the left column gives the cell height.
		/// </summary>
		private	void setWidthAndHeight()
		{
			Color containerRectangleColor = spriteBitmap.GetPixel(0, 0);

			FrameWidth = 0;

			while ((spriteBitmap.GetPixel(FrameWidth, 0) == containerRectangleColor) &&
				    (FrameWidth < spriteBitmap.Width))
			{
				FrameWidth++;
			}

			FrameHeight = 0;

			while ((spriteBitmap.GetPixel(0, FrameHeight) == containerRectangleColor) &&
				    (FrameHeight < spriteBitmap.Height))
			{
				FrameHeight++;
			}

			// The first pixel column and row are left out of the grid and cells start at offset 1.
			// For example, a 97-pixel-wide sheet with a measured width of 32 yields 96 / 32 = 3
			// frames at x offsets 1, 33 and 65.
			FrameCount = (spriteBitmap.Width - 1) / FrameWidth;
			RowCount = (spriteBitmap.Height - 1) / FrameHeight;

			xOffsets = new int[FrameCount];
			yOffsets = new int[RowCount];

			xOffsets[0] = 1;
			yOffsets[0] = 1;

			for (int i = 1; i < FrameCount; i++)
			{
				xOffsets[i] = xOffsets[i - 1] + FrameWidth;
			}

			for (int i = 1; i < RowCount; i++)
			{
				yOffsets[i] = yOffsets[i - 1] + FrameHeight;
			}
		}
		/// <summary>
		/// Scales the cell at the current column and row into the target rectangle, drawing through
		/// the shared Settings.TransparentAttributes.
		/// </summary>
		public	void		Draw(Graphics g, Rectangle spriteRectangle)
		{
            if (Variables.Closed) return;
			g.DrawImage(spriteBitmap,
				        spriteRectangle,
					    xOffsets[frameNo],
					    yOffsets[rowNo],
					    FrameWidth,
					    FrameHeight,
						GraphicsUnit.Pixel,Settings.TransparentAttributes);

		}
		/// <summary>
		/// Goes through the property so the sheet is measured at once and FrameWidth and
		/// FrameHeight are ready for the caller.
		/// </summary>
		public	AnimatedBitmap(Bitmap inSpriteBitmap)
		{
			SpriteBitmap = inSpriteBitmap;
		}
	}
	/// <summary>
	/// Player ship. Its centre follows XUpdateValue and YUpdateValue. Hits move it to hit, a short
	/// invulnerable flash, or to exploding; after the explosion it goes to exploded while lives
	/// remain, otherwise to invisible.
	/// </summary>
	public class ShipSprite : BaseSprite
	{
		public	AnimatedBitmap SpriteAnimatedBitmap;
		public	AnimatedBitmap ExplosionAnimatedBitmap;
        public  HelperSprite   helper;

		/// <summary>
		/// Number of draws the ship stays in the hit state before it is visible, and can be hit,
		/// again.
		/// </summary>
		private int				invulnerableLimit = 30;

		private	ShipSpriteStates state;
		public	ShipSpriteStates State
		{
			get { return state; }
			set
			{
				switch (value)
				{
					case ShipSpriteStates.visible:
                        break;
					case ShipSpriteStates.hit:
                        break;
					case ShipSpriteStates.exploding:
                        break;
                    case ShipSpriteStates.invisible:
                        break;
                    case ShipSpriteStates.exploded:
                        break;

				}
				state = value;
			}
		}

        public int HitLimit = 3;
        public int Lives = 2;
        private int invulnerableCount;

		public	int WeaponDamage = 1;
        private ShipWeaponTypes stype;
        public ShipWeaponTypes SType
        {
            get { return stype; }
            set
            {
                switch (value)
                {
                    case ShipWeaponTypes.a1:
                        break;
                    case ShipWeaponTypes.a2:
                        break;
                    case ShipWeaponTypes.a3:
                        break;
                    case ShipWeaponTypes.a4:
                        break;
                    case ShipWeaponTypes.a5:
                        break;
                }
                stype = value;
            }
        }
        /// <summary>
        /// Target centre coordinates set from outside; Update turns them into the rectangle's
        /// top-left corner.
        /// </summary>
        public double XUpdateValue;
        public double YUpdateValue;

        /// <summary>
        /// Damage taken so far; it also selects the sheet row, so the sprite shows its damage.
        /// </summary>
        public int hitCount;
        public double XVelocity;
        public double YVelocity;
        private Sound explodeSound;

        /// <summary>
        /// Colour of the ship's shots, which follows the damage tier set by WeaponUp and
        /// WeaponDown: yellow for 1, lime for 2, red for 4.
        /// </summary>
        public SolidBrush WeaponColor = new SolidBrush(Color.Yellow);
        private Brush hitBrush = new SolidBrush(Color.Yellow);
        public Rectangle WeaponRect = new Rectangle(0, 0, 3, 3);
        public Rectangle WeaponRect1 = new Rectangle(0, 0, 3, 3);
        public Rectangle WeaponRect2 = new Rectangle(0, 0, 6, 6);

		/// <summary>
		/// Convert.ToInt32 rounds to nearest, so a centre of 100.4 with width 20 puts X at 100 - 10
		/// = 90.
		/// </summary>
		public override void Update()
		{
            SpriteRectangle.Y = Convert.ToInt32(YUpdateValue) - SpriteRectangle.Height / 2;
			SpriteRectangle.X = Convert.ToInt32(XUpdateValue) - SpriteRectangle.Width / 2;
		}
        public override void Draw(Graphics g)
        {
            if (Variables.Closed) return;
            switch (State)
            { 
                case (ShipSpriteStates.visible):
                    SpriteAnimatedBitmap.Draw(g, SpriteRectangle);
                    SpriteAnimatedBitmap.FrameNo++;
                    break;
                case (ShipSpriteStates.hit):
                    // The hit flash is a filled ellipse inset 2 pixels on each side, drawn under
                    // the ship's frame.
                    g.FillEllipse(hitBrush, SpriteRectangle.X + 2, SpriteRectangle.Y + 2,
                        SpriteRectangle.Width - 4, SpriteRectangle.Height - 4);
                    SpriteAnimatedBitmap.Draw(g, SpriteRectangle);
                    SpriteAnimatedBitmap.FrameNo++;
                    // The invulnerable time is counted in draws, and HitHasKilled ignores hits
                    // until the state is visible again.
                    invulnerableCount++;

                    if (invulnerableCount >= invulnerableLimit)
                    {
                        invulnerableCount = 0;
                        State = ShipSpriteStates.visible;
                    }
                    break;
                case (ShipSpriteStates.invisible):
                    break;
                case (ShipSpriteStates.exploding):
                    ExplosionAnimatedBitmap.Draw(g, SpriteRectangle);
                    ExplosionAnimatedBitmap.FrameNo++;
                    // After the last explosion frame FrameNo wraps to 0. With Lives 2, the first
                    // two explosions end in exploded (Lives 2 to 1 to 0) and the third ends in
                    // invisible.
                    if (ExplosionAnimatedBitmap.FrameNo == 0)
                    {
                        if (Lives > 0)
                        {
                            State = ShipSpriteStates.exploded;
                            Lives--;
                        }
                        else
                        {
                            State = ShipSpriteStates.invisible;
                        }
                    }
                    break;
            }
        }
        /// <summary>
        /// Restores damage, state and the starting spot, centred horizontally two ship heights
        /// above the bottom; Lives is left unchanged.
        /// </summary>
        public override void Reset()
        {
            hitCount = 0;
            invulnerableCount = 0;

            SpriteAnimatedBitmap.RowNo = 0;

            State = ShipSpriteStates.visible;

            SpriteRectangle.X = (BoundingRectangle.Width - SpriteRectangle.Width) / 2;
            SpriteRectangle.Y = BoundingRectangle.Height - 2 * SpriteRectangle.Height;
            XUpdateValue = BoundingRectangle.Width / 2;
            YUpdateValue = BoundingRectangle.Height - 2 * SpriteRectangle.Height;
            // Three steps down the weapon ladder. From a2 at damage 2 this gives a1, then a5 at
            // damage 1, then a4. A new ship at a1 with damage 1 stays at a1, because the bottom
            // step has no lower tier.
            WeaponDown();
            WeaponDown(); 
            WeaponDown();
        }
		/// <summary>
		/// Returns true only for the hit that destroys the ship. With HitLimit 3 and power 1, the
		/// first two hits flash and return false, and the third starts the explosion and returns
		/// true; hits while not visible count for nothing.
		/// </summary>
		public bool HitHasKilled(int power)
        {
			if (State != ShipSpriteStates.visible)
			{
				return false;
			}

            hitCount += power;
            // The row index follows the damage, clamped to the sheet's rows by the RowNo setter.
            SpriteAnimatedBitmap.RowNo = hitCount;

            if (hitCount >= HitLimit)
            {
                hitCount = 0;
				State = ShipSpriteStates.exploding;
                if (Settings.PlaySound) explodeSound.Play();
                // Destroying the ship also destroys a visible helper, which detaches itself
                // through its own HitHasKilled.
                if (helper != null && helper.State == ShipSpriteStates.visible)
                {
                    helper.HitHasKilled(1);
                }
                return true;
            }

            State = ShipSpriteStates.hit;
            return false;
        }

        /// <summary>
        /// Repairs one point of damage; at zero damage it does nothing.
        /// </summary>
        public void ShieldUp()
        {
            int newHitCount = hitCount - 1;

            if (newHitCount >= 0)
            {
                hitCount = newHitCount;
                SpriteAnimatedBitmap.RowNo = hitCount;
            }
        }
        /// <summary>
        /// Steps a1 to a5, then at a5 raises the damage tier (1 to 2, 2 to 4) and starts again at
        /// a1. At a5 with damage 4 it changes nothing.
        /// </summary>
        public void WeaponUp()
        {
            switch (stype)
            {
                case ShipWeaponTypes.a1:
                    stype = ShipWeaponTypes.a2;
                    break;
                case ShipWeaponTypes.a2:
                    stype = ShipWeaponTypes.a3;
                    break;
                case ShipWeaponTypes.a3: 
                    stype = ShipWeaponTypes.a4;
                    break;
                case ShipWeaponTypes.a4:
                    stype = ShipWeaponTypes.a5;
                    break;
                case ShipWeaponTypes.a5:
                    if (WeaponDamage == 1)
                    {
                        WeaponDamage = 2;
                         WeaponColor = new SolidBrush(Color.Lime);
                        stype = ShipWeaponTypes.a1;
                    }
                    else if (WeaponDamage == 2)
                    {
                        WeaponDamage = 4;
                         WeaponColor = new SolidBrush(Color.Red);
                        stype = ShipWeaponTypes.a1;
                    }
                    break;
            }
        }
        /// <summary>
        /// Mirror of WeaponUp: steps a5 down to a1, then at a1 lowers the tier (4 to 2, 2 to 1) and
        /// goes back to a5. At a1 with damage 1 it changes nothing.
        /// </summary>
        public void WeaponDown()
        {
            switch (stype)
            {
                case ShipWeaponTypes.a5:
                    stype = ShipWeaponTypes.a4;
                    break;
                case ShipWeaponTypes.a4:
                    stype = ShipWeaponTypes.a3;
                    break;
                case ShipWeaponTypes.a3:
                    stype = ShipWeaponTypes.a2;
                    break;
                case ShipWeaponTypes.a2:
                    stype = ShipWeaponTypes.a1;
                    break;
                case ShipWeaponTypes.a1:
                    if (WeaponDamage == 4)
                    {
                        WeaponDamage = 2;
                         WeaponColor = new SolidBrush(Color.Lime);
                        stype = ShipWeaponTypes.a5;
                    }
                    else if (WeaponDamage == 2)
                    {
                        WeaponDamage = 1;
                         WeaponColor = new SolidBrush(Color.Yellow);
                        stype = ShipWeaponTypes.a5;
                    }
                    break;
            }
        }

        /// <summary>
        /// Variables.explosionBitmap and Variables.explodeSound must already be set, and stype is
        /// set before Reset because Reset calls WeaponDown.
        /// </summary>
        public ShipSprite(Bitmap inSpriteBitmap,
                          Rectangle inBoundingRectangle)
            : base(new Rectangle(0, 0, 10, 10), inBoundingRectangle)
        {
			SpriteAnimatedBitmap = new AnimatedBitmap(inSpriteBitmap);
			ExplosionAnimatedBitmap = new AnimatedBitmap(Variables.explosionBitmap);
            SpriteRectangle.Width = SpriteAnimatedBitmap.FrameWidth;
            SpriteRectangle.Height = SpriteAnimatedBitmap.FrameHeight;
            stype = ShipWeaponTypes.a1;
            explodeSound = Variables.explodeSound;
            Reset();
        }
    }
	/// <summary>
	/// Wingman that patrols left and right just below the ship, sometimes requests a shot through
	/// Variables, and is destroyed by a single hit or when the ship is destroyed.
	/// </summary>
	public class HelperSprite : BaseSprite
    {
        public ShipSprite ship;
        public AnimatedBitmap SpriteAnimatedBitmap;
        public AnimatedBitmap ExplosionAnimatedBitmap;
        private Sound explodeSound;

        private ShipSpriteStates state;

		/// <summary>
		/// Only checked for null before a shot is requested.
		/// </summary>
		public frmMain frmMother;
        public ShipSpriteStates State
        {
            get { return state; }
            set
            {
                switch (value)
                {
                    case ShipSpriteStates.visible:
                        break;
                    case ShipSpriteStates.hit:
                        break;
                    case ShipSpriteStates.exploding:
                        break;
                    case ShipSpriteStates.invisible:
                        break;
                    case ShipSpriteStates.exploded:
                        break;
                }
                state = value;
            }
        }

        //Haraketin yanlizca sag/sol olmasi yeterli
        bool ToRight = true;
        /// <summary>
        /// Patrol limits reach 50 pixels past each side of the ship. With the ship at X 200 and 30
        /// wide and the helper 20 wide, the helper moves 2 pixels per update between 130 and 280
        /// and turns when it reaches a limit.
        /// </summary>
        public override void Update()
        {
            int HighLimit = ship.SpriteRectangle.X + ship.SpriteRectangle.Width + 50;
            int LowLimit = ship.SpriteRectangle.X - 50 - SpriteRectangle.Width;

            // Keeps the left limit on screen.
            if (LowLimit < 0)
                LowLimit = 0;
            // Near the right edge the limit becomes the ship's right edge minus the helper's
            // width, so the helper turns back before passing the ship.
            if (HighLimit > BoundingRectangle.Width)
                HighLimit = ship.SpriteRectangle.X + ship.SpriteRectangle.Width - SpriteRectangle.Width;

            // The helper always sits 5 pixels below the ship's bottom edge.
            int _y = ship.SpriteRectangle.Y + ship.SpriteRectangle.Height + 5;

            int _x = SpriteRectangle.X;
            if (ToRight)
            {
                _x += 2;
                if (_x >= HighLimit)
                {
                    ToRight = false;
                }
            }
            else
            {
                _x -= 2;
                if (_x <= LowLimit)
                {
                    ToRight = true;
                }
            }
            SpriteRectangle.Y = _y;
            SpriteRectangle.X = _x;
        }

        public int WeaponDamage = 1;
        public SolidBrush WeaponColor = new SolidBrush(Color.Yellow);
        public Rectangle WeaponRect = new Rectangle(0, 0, 3, 3);
        public Rectangle WeaponRect1 = new Rectangle(0, 0, 3, 3);
        public Rectangle WeaponRect2 = new Rectangle(0, 0, 6, 6);

        /// <summary>
        /// A visible helper has an 8 in 200 (4%) chance per draw to request a shot from its centre,
        /// but only while it is inside the area and the galaxy is not freed.
        /// </summary>
        public override void Draw(Graphics g)
        {
            if (Variables.Closed) return;
            switch (State)
            {
                case (ShipSpriteStates.visible):
                    SpriteAnimatedBitmap.Draw(g, SpriteRectangle);
                    SpriteAnimatedBitmap.FrameNo++;
					Random	random = new Random();
					int		randomNumber = random.Next(1, 201);
					if (randomNumber <= 8)
					{
						if ((frmMother != null) && (SpriteRectangle.X >= 0) && (SpriteRectangle.X <= BoundingRectangle.Width) && (SpriteRectangle.Y >= 0) && (SpriteRectangle.Y <= (BoundingRectangle.Height - 5)) && (Variables.GalaxyFreed == false))
						{
							// Only a request flag and a position are set here; the shot itself is
							// fired elsewhere.
							Variables.ShootAfterUpdate = true;
							Variables.SAUx = SpriteRectangle.X + SpriteRectangle.Width / 2;
							Variables.SAUy = SpriteRectangle.Y + SpriteRectangle.Height / 2;
						}
					}
                    break;
				// The helper has no lives: once the explosion frames wrap it becomes invisible.
				case (ShipSpriteStates.exploding):
                    ExplosionAnimatedBitmap.Draw(g, SpriteRectangle);
                    ExplosionAnimatedBitmap.FrameNo++;
                    if (ExplosionAnimatedBitmap.FrameNo == 0)
                    {
                        State = ShipSpriteStates.invisible;
                    }
                    break;
            }
        }

        /// <summary>
        /// Places the helper 50 pixels left of the ship and 5 below it, so ship must be assigned
        /// first.
        /// </summary>
        public override void Reset()
        {
            this.SpriteAnimatedBitmap.RowNo = 0;
            this.SpriteRectangle.X = ship.SpriteRectangle.X - this.SpriteRectangle.Width - 50;
            this.SpriteRectangle.Y = ship.SpriteRectangle.Y + ship.SpriteRectangle.Height + 5;
            this.state = ShipSpriteStates.visible;
        }
		/// <summary>
		/// Any hit while visible destroys the helper, whatever the power. It then unlinks itself
		/// from the ship and clears Variables.IsHelperShip.
		/// </summary>
		public bool HitHasKilled(int power)
		{
			if (this.state != ShipSpriteStates.visible)
			{
				return false;
			}

			this.State = ShipSpriteStates.exploding;
			if (Settings.PlaySound) explodeSound.Play();
			this.ship.helper = null;
			Variables.IsHelperShip = false;
			return true;
		}

        /// <summary>
        /// ship is assigned before Reset runs, because Reset reads the ship's position.
        /// </summary>
        public HelperSprite(Bitmap inSpriteBitmap, Rectangle inBoundingRectangle, ShipSprite inShip, frmMain inForm)
            : base(new Rectangle(0, 0, 10, 10), inBoundingRectangle)
        {
            SpriteAnimatedBitmap = new AnimatedBitmap(inSpriteBitmap);
			ExplosionAnimatedBitmap = new AnimatedBitmap(Variables.explosionBitmap);
			explodeSound = Variables.explodeSound;
			this.SpriteRectangle.Width = this.SpriteAnimatedBitmap.FrameWidth;
            this.SpriteRectangle.Height = this.SpriteAnimatedBitmap.FrameHeight;
            ship = inShip;
			frmMother = inForm;
            Reset();
        }
    }
    /// <summary>
    /// Round shot that moves MissileSpeed pixels per update along xUpdate and yUpdate. Positive
    /// yUpdate moves it up the screen.
    /// </summary>
    public class MissileSprite : BaseSprite
    {
        public	Brush			missileBrush;
        public	Sound			fireSound;
        private MissileSpriteStates	state;
        
		public	int				MissileSpeed	= 5;
		public	int				MissilePower	= 1;
        /// <summary>
        /// When this is 0, Fire plays no sound unless Variables.ShootAfterUpdate is set.
        /// </summary>
        public	int				MissileDivide	= 1; 

		private int				xUpdate;
        private int				yUpdate			= 1;

        public	MissileSpriteStates	State
        {
            get { return state; }
            set { state = value; }
        }

        public override void Draw(Graphics g)
        {
            if (Variables.Closed) return;
            // Loaded missiles are drawn and moved as well as flying ones.
            if ((this.state == MissileSpriteStates.loaded) ||
                (this.state == MissileSpriteStates.flying))
            {
                g.FillEllipse(this.missileBrush, this.SpriteRectangle);
            }
        }
        /// <summary>
        /// With speed 5 and a direction of (-1, 1), each update moves the missile 5 pixels left and
        /// 5 pixels up.
        /// </summary>
        public override void Update()
        {
            if ((this.state == MissileSpriteStates.loaded) || 
                (this.state == MissileSpriteStates.flying))
            {
                SpriteRectangle.Y -= MissileSpeed * yUpdate;
				SpriteRectangle.X += MissileSpeed * xUpdate;
            }

        }
        /// <summary>
        /// Back to loaded at the corner with no direction, so it stays still until fired.
        /// </summary>
        public override void Reset()
        {
            this.state = MissileSpriteStates.loaded;
            this.xUpdate = 0;
            this.yUpdate = 0;
            this.SpriteRectangle.X = 0;
            this.SpriteRectangle.Y = 0;
        }
        /// <summary>
        /// Only a loaded missile can be fired; this class has no step from flying back to loaded
        /// other than Reset.
        /// </summary>
        public void Fire(int x, int y, int xplus, int yplus)
        {
            if (this.state == MissileSpriteStates.loaded)
            {
                SpriteRectangle.X = x;
                SpriteRectangle.Y = y;
				this.xUpdate = xplus;
                this.yUpdate = yplus;
                if (MissileDivide != 0 || Variables.ShootAfterUpdate)
                {
                    //Wingman etkilenmez ses efektlerinde
                    if (Settings.PlaySound) fireSound.Play();
                }
                this.state = MissileSpriteStates.flying;
            }
        }

        public MissileSprite(Brush inMissileBrush, Rectangle inMissileRect, Rectangle inBoundingRectangle)
            :base(inMissileRect, inBoundingRectangle)
        {
            missileBrush = inMissileBrush;
            // The shared fire sound is taken only if sound is on when the missile is created.
            if (Settings.PlaySound) fireSound = Variables.fireSound;
            this.Reset();
        }
    }
    /// <summary>
    /// Bomb that flies toward the centre of the game area for SpeedStep updates, then explodes
    /// there and reports its power to the form through CheckForBomb.
    /// </summary>
    public class BombSprite : BaseSprite
    {
        public AnimatedBitmap SpriteAnimatedBitmap;
        public AnimatedBitmap ExplosionAnimatedBitmap;
        public Sound          fireSound;
        public Sound          explodeSound;

        private BombSpriteStates state;
        public	 BombSpriteStates State
        {
            get { return state; }
            set
            {
                switch (value)
                {
					case (BombSpriteStates.loaded):
						break;
					case (BombSpriteStates.flying):
						break;
					case (BombSpriteStates.exploding):
						break;
				}
                state = value;
            }
        }
		/// <summary>
		/// Updates left before detonation; Reset sets it back to 20, and Fire divides by it to size
		/// each step.
		/// </summary>
		public	int SpeedStep = 20;
		public	int MissilePower = 20;
        private double xUpdate;
        private double yUpdate;
        /// <summary>
        /// Position kept as doubles so steps add up before being cut to whole pixels.
        /// </summary>
        private double xTemp;
        private double yTemp;

        /// <summary>
        /// Set by Fire and used by Update when the bomb goes off, so Update must not reach
        /// detonation before a Fire.
        /// </summary>
        private frmMain MyMother;
		public BombSprite(Bitmap inSpriteBitmap, Rectangle inBombRect, Rectangle inBoundingRectangle)
            : base(inBombRect, inBoundingRectangle)
        {
            SpriteAnimatedBitmap = new AnimatedBitmap(inSpriteBitmap);
            if (Settings.PlaySound){
                fireSound = Variables.fireSound;
                explodeSound = Variables.explodeSound;
            }
            ExplosionAnimatedBitmap = new AnimatedBitmap(Variables.explosionBitmap);
            Reset();
        }

        public override void Draw(Graphics g)
        {
            if (Variables.Closed) return;
            if (this.state == BombSpriteStates.flying)
            {
                SpriteAnimatedBitmap.Draw(g, SpriteRectangle);
            }
            else if(this.state == BombSpriteStates.exploding)
            {
                // The explosion box is four times the bomb's size and centred on the bomb's
                // top-left corner; an 8x8 bomb gives a 32x32 blast.
                ExplosionAnimatedBitmap.Draw(g,
                    new Rectangle(SpriteRectangle.X - this.SpriteRectangle.Width * 2,
                        SpriteRectangle.Y - this.SpriteRectangle.Height * 2,
                        this.SpriteRectangle.Width * 4,
                        this.SpriteRectangle.Height * 4));
                ExplosionAnimatedBitmap.FrameNo++;
                // After the last frame the bomb returns to loaded and can be fired again.
                if (ExplosionAnimatedBitmap.FrameNo == 0)
                {
                    State = BombSpriteStates.loaded;
                }
            }
        }
        public override void Update()
        {
			if (this.state == BombSpriteStates.flying)
			{
                // Each flying update uses up one step and moves by the fixed step size.
                SpeedStep--;

                    xTemp += xUpdate;
                    yTemp += yUpdate;

                    SpriteRectangle.Y = (int)yTemp;
                    SpriteRectangle.X = (int)xTemp;

                // Moving to exploding stops this branch from running again, so CheckForBomb is
                // called once per throw.
                if (SpeedStep <= 0)
                {
                    state = BombSpriteStates.exploding;
                    if (Settings.PlaySound) explodeSound.Play();
                    MyMother.CheckForBomb(MissilePower);
                }
			}
        }
        public override void Reset()
        {
            this.state = BombSpriteStates.loaded;
            this.xUpdate = 0;
            this.yUpdate = 0;
            xTemp = 0;
            yTemp = 0;
            this.SpriteRectangle.X = 0;
            this.SpriteRectangle.Y = 0;
            SpeedStep = 20;
        }

		/// <summary>
		/// Ignored unless the bomb is loaded. The form passed in is the one notified when the bomb
		/// explodes.
		/// </summary>
		public void Fire(int x, int y, Rectangle GameArea, frmMain frmMother)
		{
			if (this.state == BombSpriteStates.loaded)
			{
				MyMother = frmMother;
				SpriteRectangle.X = x;
				SpriteRectangle.Y = y;
				xTemp = x;
				yTemp = y;
				// The step size comes from integer division. With a 480-wide area, x 100 and 20
				// steps, (240 - 100) / 20 = 7 pixels per step, reaching X 240 after 20 updates.
				this.xUpdate = ((GameArea.Width / 2) - x) / SpeedStep;
				this.yUpdate = ((GameArea.Height / 2) - y) / SpeedStep;
                if (Settings.PlaySound) fireSound.Play();
                this.state = BombSpriteStates.flying;
			}
		}

    }

    /// <summary>
    /// Abstract class BaseSprite using script. To animate a sprite, the Sprite 
    /// must be derived from this class.
    /// </summary>
    public abstract class ScriptedSprite : BaseSprite
    {
        /// <summary>
        /// Static reference to the ship
        /// </summary>
        public static ShipSprite ship;
        /// <summary>
        /// Static reference to the missile.
        /// </summary>
        public static MissileSprite missile;

        /// <summary>
        /// Adds no setup of its own; the script fields and reset values are filled in by whoever
        /// builds the sprite.
        /// </summary>
        public ScriptedSprite(Rectangle inSpriteRectangle, Rectangle inBoundingRectangle)
            : base(inSpriteRectangle, inBoundingRectangle)
        {
        }
        /// <summary>
        /// Get and Set Visible property of Sprite.s
        /// </summary>
        public abstract bool Visible { get; set; }

        /// <summary>
        /// Boolean value; true, if sprite is alive; otherwise false.
        /// </summary>
        public bool IsAlive;
        /// <summary>
        /// Tag to save any useful information.
        /// </summary>
        public object Tag;
        /// <summary>
        /// Return floating point X coordinate.
        /// </summary>
        public float Xfloat;
        /// <summary>
        /// Return floating point Y coordinate.
        /// </summary>
        public float Yfloat;
        /// <summary>
        /// Return and set Counter value of the sprite.
        /// </summary>
        public int Counter;
        /// <summary>
        /// Script scentence to invoke at first.
        /// </summary>
        public SpriteScriptStep CurrentSpriteScriptStep;
        /// <summary>
        /// Refrence to the script sentence invoked while the sprite is reseting.
        /// </summary>
        public SpriteScriptStep ResetSpriteScriptStep;
        /// <summary>
        /// Reset position of the sprite.
        /// </summary>
        public Point ResetSpritePosition;

        /// <summary>
        /// Current attack wave which is using the sprite as a member.
        /// </summary>
        public AttackWave CurrentAttackWave;

        /// <summary>
        /// Movement comes entirely from the current script step, which gets this sprite as its
        /// argument; with no step set the sprite does not move.
        /// </summary>
        public override void Update()
        {
            /// Invoke script command on update.
            if (CurrentSpriteScriptStep != null)
                CurrentSpriteScriptStep.Command(this);
        }
        public override void Reset()
        {
            /// Reset sprite properies and make sprite alive.
            this.CurrentSpriteScriptStep = this.ResetSpriteScriptStep;
            // Changes only the location and leaves the size alone; ResetSpritePosition and
            // ResetSpriteScriptStep must be set before Reset.
            this.SpriteRectangle.Location = this.ResetSpritePosition;
            this.IsAlive = true;
            this.Counter = 0;
        }
        
      
    }
}
