/*
 * Runs one round of a tilt-controlled side-scroller on a Windows CE device: a ball steered by the
 * G-sensor must stay on passable pixels while level images scroll left. MyMother must be called
 * first. It sizes the play area, loads the start and ball images and arms tmrStart, whose tick
 * loads the numbered level bitmaps and then starts tmrMove. Each tmrMove tick shifts the scroll
 * offset cx and invalidates the form. OnPaint then steps the ball, draws two alternating image
 * slots into a back buffer and tests the ball against the collision bitmaps through CheckCrash. A
 * crash stores the distance in HighScore, which stops further painting, and tmrHighscore then
 * opens the high score form.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;

#endregion

namespace Caver
{
    /// <summary>
    /// All game state lives in fields shared by the timer handlers and OnPaint; these are forms
    /// timers, so every handler runs on the UI thread and none overlap.
    /// </summary>
    public class frmMain : System.Windows.Forms.Form
    {
        /// <summary>
        /// Start form that owns this round, set by MyMother and read for scale ratios, calibration,
        /// radius and velocity; no drawing or physics may run before MyMother.
        /// </summary>
        frmStart StartMother;
        /// <summary>
        /// Zero while the round runs; set to the distance on a crash, after which OnPaint draws
        /// nothing.
        /// </summary>
        private long HighScore = 0;
        /// <summary>
        /// Used for the ball's position in pixels and its velocity in pixels per second.
        /// </summary>
        private struct Vector2D
        {
            public double X;
            public double Y;

            public Vector2D(double x, double y) { this.X = x; this.Y = y; }

            public override string ToString()
            {
                return string.Format("X={0} Y={1}", this.X, this.Y);
            }
        }

        /// <summary>
        /// Play area: the client area minus the button strip at the bottom, set in MyMother; while
        /// it is empty OnPaint returns early.
        /// </summary>
        private Rectangle FullArea = new Rectangle();

        /// <summary>
        /// Position is the ball's centre, so the drawn square spans Position ± Radius on each axis.
        /// </summary>
        private struct Ball
        {
            public int Radius;
            public Vector2D Position;
            public Vector2D Velocity;
        }

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Timer tmrMove;
        private System.Windows.Forms.Timer tmrSuspend;
        private System.Windows.Forms.Timer tmrHighscore;
        private System.Windows.Forms.Panel pnlLoading;
        private System.Windows.Forms.ProgressBar prgPreload;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Timer tmrStart;
        private System.Windows.Forms.Label lblLoadingDiff;
        private System.Windows.Forms.Label lblLoadingLevel;
        private System.Windows.Forms.PictureBox pictBack;
        private System.Windows.Forms.PictureBox pictPause;

        public frmMain()
        {
            this.InitializeComponent();
            // Both buttons start blank and disabled; tmrStart_Tick enables them once loading is
            // done.
            this.pictBack.Image = Caver.Images.imgNone;
            pictPause.Image = Caver.Images.imgNone;

            this.pictBack.Enabled = false;
            this.pictPause.Enabled = false;

            // Holds the backlight at full power for as long as the form lives; the handle is
            // released in frmMain_Closed.
            hBacklight = SetPowerRequirement("BKL1:", CEDevicePowerState.D0, 1, IntPtr.Zero, 0);

            this.WindowState = FormWindowState.Maximized;
            this.Text = "Caver";
            this.Visible = true;
        }

        /// <summary>
        /// Directory of the assembly that calls this getter; every level path is built on it as
        /// StartupPath/gfx/sLevel/...
        /// </summary>
        public static string StartupPath
        {
            get
            {
                return Path.GetDirectoryName(Assembly.GetCallingAssembly().Location);
            }
        }

        /// <summary>
        /// These are P/Invoke signatures. Note the use of SetLastError = true.
        /// This means that we will be able to call Marshal.GetLastWin32Error()
        /// to retrieve the underlying error if the P/Invoke fails.
        /// </summary>
        public enum CEDevicePowerState
        {
            D0 = 0,
            D1,
            D2,
            D3,
            D4
        };

        /// <summary>
        /// Asks the power manager to keep the named device at the given state and returns a handle
        /// for ReleasePowerRequirement.
        /// </summary>
        [DllImport("coredll.dll", SetLastError = true)]
        private static extern IntPtr SetPowerRequirement(string device,
            CEDevicePowerState ceDevicePowerState, uint deviceFlags,
            IntPtr systemState, ulong stateFlags);

        [DllImport("coredll.dll", SetLastError = true)]
        private static extern int ReleasePowerRequirement(IntPtr handle);

        private IntPtr hBacklight;

        /// <summary>
        /// Called every 10 seconds by tmrSuspend so the device does not go idle during play.
        /// </summary>
        [DllImport("coredll.dll", SetLastError = true)]
        private static extern void SystemIdleTimerReset();


        /// <summary>
        /// Sum of the scaled widths of level images already scrolled off the left edge; reset to 0
        /// when loading ends.
        /// </summary>
        private int scrolledWidth = 0;
        public Image lvlImage1;
        public Image lvlImage2;
        public Image bgImage;
        private Image StartImage;
        private Image BallImage;

        public Bitmap btmlvlImage1;
        public Bitmap btmlvlImage2;

        public string sLevel = "";
        /// <summary>
        /// Pixels cx moves left on each tmrMove tick; recomputed in MyMother from the start form's
        /// scrolling velocity and X ratio.
        /// </summary>
        private int Velocity = 3;
        /// <summary>
        /// Either empty or "Textures/", set in MyMother when the level has a Textures folder; the
        /// start image is drawn only when it is not empty.
        /// </summary>
        private string Texture = "";

        /// <summary>
        /// Level image numbers held in the two scroll slots: slot 1 steps through odd numbers and
        /// slot 2 through even ones, by way of NextImage.
        /// </summary>
        private int CurImage1 = 1;
        private int CurImage2 = 2;

        private Sensors.IGSensor mySensor = Sensors.GSensorFactory.CreateGSensor();

        /// <summary>
        /// Screen x of the level's left edge; it only decreases, and the level images are drawn
        /// from cx + scrolledWidth.
        /// </summary>
        private int cx = 200;
        /// <summary>
        /// Which slot, 1 or 2, is drawn at the left; the other slot is drawn right after it.
        /// </summary>
        private int iFront = 1;

        public string slvlImage1 = "";
        public string slvlImage2 = "";
        /// <summary>
        /// Indexed by level file number, so 001.png is index 1 and index 0 is never filled; aImages
        /// are drawn and bImages are read for collisions.
        /// </summary>
        public Image[] aImages = new Image[999];
        public Bitmap[] bImages = new Bitmap[999];

        private Ball myBall = new Ball();
        /// <summary>
        /// Tick count of the last frame, so each physics step uses the real elapsed time; reset on
        /// start and on resume.
        /// </summary>
        private int myLastPaint = Environment.TickCount;
        private SolidBrush myCircleBrush = new SolidBrush(Color.OrangeRed);
        private SolidBrush myTextBrush = new SolidBrush(Color.Red);
        private SolidBrush myWhiteBrush = new SolidBrush(Color.White);
        private SolidBrush myBlackBrush = new SolidBrush(Color.Black);
        private Font myFont = new Font(FontFamily.GenericSansSerif, 10f, FontStyle.Bold);

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
        }

        /// <summary>
        /// Clamps the centre so the whole ball stays inside FullArea and zeroes velocity on the
        /// clamped axis, so the ball stops at the edge instead of bouncing. For example, with width
        /// 240 and radius 8, an X of 250 becomes 232. Ball is a struct, so the caller must store
        /// the returned copy.
        /// </summary>
        private Ball ApplyScreenBounds(Ball ball)
        {
            int hMax = this.FullArea.Width - ball.Radius;
            int hMin = ball.Radius;
            int vMax = this.FullArea.Height - ball.Radius;
            int vMin = ball.Radius;

            if (ball.Position.X < hMin)
            {
                ball.Velocity.X = 0;
                ball.Position.X = hMin;
            }
            else if (ball.Position.X > hMax)
            {
                ball.Velocity.X = 0;
                ball.Position.X = hMax;
            }

            if (ball.Position.Y < vMin)
            {
                ball.Velocity.Y = 0;
                ball.Position.Y = vMin;
            }
            else if (ball.Position.Y > vMax)
            {
                ball.Velocity.Y = 0;
                ball.Position.Y = vMax;
            }

            return ball;
        }

        /// <summary>
        /// Moves the position with the old velocity first and then adds the acceleration, both
        /// scaled by the elapsed milliseconds. For example, a velocity X of 100 over 50 ms moves
        /// the ball 5 pixels, and a gVector X of 60 over 50 ms adds 60 * 50 / 300 = 10 to the
        /// velocity.
        /// </summary>
        private Ball ApplyDevicePhysics(Sensors.GVector gVector, Ball ball, int millisecondsElapsed)
        {
            gVector = gVector.Scale(1.0 / this.StartMother.myArbitraryFeelGoodConstant);

            ball.Position.X += ball.Velocity.X * millisecondsElapsed / 1000D;
            ball.Position.Y += ball.Velocity.Y * millisecondsElapsed / 1000D;

            ball.Velocity.X += gVector.X * millisecondsElapsed / 300D;
            ball.Velocity.Y += gVector.Y * millisecondsElapsed / 300D;
            // Slo and Acc were set by the previous frame's CheckCrash from red or green pixels;
            // each frame on such a pixel takes 7 from horizontal velocity or adds 7 to it,
            // whatever the elapsed time.
            if (Slo) ball.Velocity.X -= 7;
            if (Acc) ball.Velocity.X += 7;
            return ball;
        }

        /// <summary>
        /// Dots per metre, read on the first painted frame; zero means not yet read.
        /// </summary>
        private double myDPM = 0;
        private Bitmap myBackBuffer = null;
        private Graphics myBackBufferGraphics = null;

        private void DisposeBackBuffer()
        {
            if (this.myBackBuffer != null)
            {
                this.myBackBuffer.Dispose();
                this.myBackBuffer = null;
            }
            if (this.myBackBufferGraphics != null)
            {
                this.myBackBufferGraphics.Dispose();
                this.myBackBufferGraphics = null;
            }
        }

        /// <summary>
        /// Creates the off-screen bitmap on first use and recreates it whenever FullArea's size
        /// differs from it. It does nothing while FullArea is empty, so callers must check the size
        /// first, as OnPaint does.
        /// </summary>
        private void PrepareBackBuffer()
        {
            if ((this.FullArea.Width > 0) && (this.FullArea.Height > 0))
            {
                if ((this.myBackBuffer == null) || ((this.myBackBuffer.Width != this.FullArea.Width) || (this.myBackBuffer.Height != this.FullArea.Height)))
                {
                    this.DisposeBackBuffer();
                    this.myBackBuffer = new Bitmap(this.FullArea.Width, this.FullArea.Height, PixelFormat.Format32bppRgb);
                    this.myBackBufferGraphics = Graphics.FromImage(this.myBackBuffer);
                }
            }
        }

        /// <summary>
        /// Runs one whole game frame: reads the sensor, steps the ball, draws the scene into the
        /// back buffer, tests for a crash, draws the distance and copies the buffer to the screen.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            // Prepare image attributes
            System.Drawing.Imaging.ImageAttributes imageAttributes = new System.Drawing.Imaging.ImageAttributes();
            // Magenta pixels in the ball image are drawn transparent.
            imageAttributes.SetColorKey(
                Color.Magenta, // Magenta value.
                Color.Magenta); // Magenta value.

            // Nothing is drawn while loading, paused or after a crash, and OnPaintBackground is
            // empty, so the last frame stays on screen.
            if ((tmrMove.Enabled) && (HighScore == 0))
            {
                base.OnPaint(e);

                if ((this.FullArea.Width <= 0) || (this.FullArea.Height <= 0)) { return; }

                // The device-caps value is scaled by 39.3700787, the number of inches in a metre,
                // and cached for all later frames.
                if (myDPM == 0)
                {
                    IntPtr hDC = e.Graphics.GetHdc();
                    myDPM = GetDeviceCaps(hDC, 88);
                    myDPM *= 39.3700787;
                    e.Graphics.ReleaseHdc(hDC);
                }

                int now = Environment.TickCount;
                var gVector = mySensor.GetGVector();
                // The sensor reading and the start form's calibration offsets are brought to the
                // same scale before the offsets are subtracted.
                gVector = gVector.Scale(myDPM);
                gVector.X -= StartMother.CalX * myDPM;
                gVector.Y -= StartMother.CalY * myDPM;
                gVector.Z -= StartMother.CalZ * myDPM;
                // Passing the real time since the last frame keeps ball speed independent of how
                // often frames arrive.
                this.myBall = this.ApplyDevicePhysics(gVector, this.myBall, now - this.myLastPaint);
                this.myBall = this.ApplyScreenBounds(this.myBall);
                this.PrepareBackBuffer();
                this.myBackBufferGraphics.Clear(SystemColors.Window);

                // The start image is drawn from cx - 200 scaled pixels, so its left edge begins at
                // 0 and moves off as cx falls below zero.
                if ((cx >= 0) && (Texture != ""))
                {
                    if (StartImage != null)
                    {
                        this.myBackBufferGraphics.DrawImage(StartImage, new Rectangle((int)(cx - 200.0 * StartMother.FRatioX + 0.5), 0, (int)(StartImage.Width * StartMother.RatioX + 0.5), this.FullArea.Height));
                    }
                }

                if (bImages[CurImage1] != null)
                {
                    // The front image has scrolled fully off the left edge once its right edge, at
                    // cx + scrolledWidth + scaled width, is below zero. Its width then moves into
                    // scrolledWidth and the other slot becomes the front.
                    if ((bImages[CurImage1].Width * StartMother.RatioX) + 0.5 + cx + scrolledWidth < 0.0 && iFront == 1)
                    {
                        // scrolledWidth sums the scaled widths of images already scrolled past, so
                        // cx + scrolledWidth is always the left edge of the front image. For example,
                        // with width 240, cx = -245 and scrolledWidth = 0, the edge is at -5.
                        // scrolledWidth then becomes 240 and the new front image starts at -5.
                        scrolledWidth += (int)(bImages[CurImage1].Width * StartMother.RatioX + 0.5);

                        CurImage1 = NextImage(CurImage1);
                        // Draws the newly chosen slot-1 image after slot 2, which is now the
                        // front.
                        this.myBackBufferGraphics.DrawImage(aImages[CurImage1], new Rectangle((int)(cx + aImages[CurImage2].Width * StartMother.RatioX + 0.5) + scrolledWidth, 0, (int)(aImages[CurImage1].Width * StartMother.RatioX + 0.5), this.FullArea.Height));
                        iFront = 2;
                    }
                }

                if (bImages[CurImage2] != null)
                {
                    if ((bImages[CurImage2].Width * StartMother.RatioX + 0.5 + cx + scrolledWidth < 0) && iFront == 2)
                    {
                        scrolledWidth += (int)(bImages[CurImage2].Width * StartMother.RatioX + 0.5);

                        CurImage2 = NextImage(CurImage2);
                        this.myBackBufferGraphics.DrawImage(aImages[CurImage2], new Rectangle((int)(cx + aImages[CurImage1].Width * StartMother.RatioX + 0.5) + scrolledWidth, 0, (int)(aImages[CurImage2].Width * StartMother.RatioX + 0.5), this.FullArea.Height));
                        iFront = 1;
                    }
                }

                // The front image is drawn at cx + scrolledWidth and the back image directly after
                // it. The back image is drawn only when the front image ends at or before the right
                // edge of the play area.
                if (iFront == 1)
                {
                    // The front slot is drawn at cx + scrolledWidth, and the back slot is drawn
                    // right after it.
                    this.myBackBufferGraphics.DrawImage(aImages[CurImage1], new Rectangle(cx + scrolledWidth, 0, (int)(aImages[CurImage1].Width * StartMother.RatioX + 0.5), this.FullArea.Height));
                    if ((int)(cx + scrolledWidth + (aImages[CurImage1].Width * StartMother.RatioX + 0.5)) <= this.FullArea.Width)
                    {
                        this.myBackBufferGraphics.DrawImage(aImages[CurImage2], new Rectangle((int)(cx + aImages[CurImage1].Width * StartMother.RatioX + 0.5) + scrolledWidth, 0, (int)(aImages[CurImage2].Width * StartMother.RatioX + 0.5), this.FullArea.Height));
                    }
                }
                else if (iFront == 2)
                {
                    this.myBackBufferGraphics.DrawImage(aImages[CurImage2], new Rectangle(cx + scrolledWidth, 0, (int)(aImages[CurImage2].Width * StartMother.RatioX + 0.5), this.FullArea.Height));
                    if ((int)(cx + scrolledWidth + (aImages[CurImage2].Width * StartMother.RatioX + 0.5)) <= this.FullArea.Width)
                    {
                        this.myBackBufferGraphics.DrawImage(aImages[CurImage1], new Rectangle((int)(cx + aImages[CurImage2].Width * StartMother.RatioX + 0.5) + scrolledWidth, 0, (int)(aImages[CurImage1].Width * StartMother.RatioX + 0.5), this.FullArea.Height));
                    }
                }

                // Both branches fill the square of side 2 * Radius centred on the ball's position.
                if (BallImage != null)
                {
                    this.myBackBufferGraphics.DrawImage(
                        BallImage,
                        new Rectangle(
                            (int)Math.Round(this.myBall.Position.X - this.myBall.Radius),
                            (int)Math.Round(this.myBall.Position.Y - this.myBall.Radius),
                            this.myBall.Radius * 2,
                            this.myBall.Radius * 2),
                        0, // Source rectangle
                        0,
                        BallImage.Width,
                        BallImage.Height,
                        GraphicsUnit.Pixel,
                        imageAttributes);
                }
                else
                {
                    this.myBackBufferGraphics.FillEllipse(myCircleBrush,
                        (int)Math.Round(this.myBall.Position.X - this.myBall.Radius),
                        (int)Math.Round(this.myBall.Position.Y - this.myBall.Radius),
                        this.myBall.Radius * 2,
                        this.myBall.Radius * 2);
                }

                int iPosX = (int)Math.Round(this.myBall.Position.X);
                int iPosY = (int)Math.Round(this.myBall.Position.Y);
                int iRad = this.myBall.Radius;

                // Tests the centre and the four points one radius to the right, left, below and
                // above; || stops at the first crash, so later points don't update Slo and Acc.
                if (CheckCrash(iPosX, iPosY) || CheckCrash(iPosX + iRad, iPosY) || CheckCrash(iPosX - iRad, iPosY) || CheckCrash(iPosX, iPosY + iRad) || CheckCrash(iPosX, iPosY - iRad))
                {
                    // A black rectangle one pixel larger on every side frames the white box behind
                    // the text.
                    this.myBackBufferGraphics.FillRectangle(myBlackBrush, FullArea.Width / 2 - (int)(55 * StartMother.FRatioX) - 1, FullArea.Height / 2 - (int)(23 * StartMother.FRatioY) - 1, (int)(100 * StartMother.FRatioX) + 2, (int)(15 * StartMother.FRatioX) + 2);
                    this.myBackBufferGraphics.FillRectangle(myWhiteBrush, FullArea.Width / 2 - (int)(55 * StartMother.FRatioX), FullArea.Height / 2 - (int)(23 * StartMother.FRatioY), (int)(100 * StartMother.FRatioX), (int)(15 * StartMother.FRatioX));
                    this.myBackBufferGraphics.DrawString("Game Over", this.myFont, this.myTextBrush, FullArea.Width / 2 - (int)(42 * StartMother.FRatioX), FullArea.Height / 2 - (int)(24 * StartMother.FRatioY));
                    pictPause.Enabled = false;
                    pictPause.Image = Caver.Images.imgNone;

                    pictBack.Enabled = false;
                    pictBack.Image = Caver.Images.imgNone;
                    // Stopping tmrMove and setting HighScore ends painting, so this frame is the
                    // last one shown.
                    tmrMove.Enabled = false;
                    HighScore = (int)((iPosX - cx) * (1 / StartMother.RatioX) + 0.5);
                    tmrHighscore.Enabled = true;
                }

                this.myBackBufferGraphics.FillRectangle(myBlackBrush, 0, 0, (int)(60 * StartMother.FRatioX) + 1, (int)(15 * StartMother.FRatioY) + 1);
                this.myBackBufferGraphics.FillRectangle(myWhiteBrush, 0, 0, (int)(60 * StartMother.FRatioX), (int)(15 * StartMother.FRatioY));
                // Distance from the level's start to the ball centre in unscaled image pixels. For
                // example, with RatioX 2, cx -300 and iPosX 100, it is 400 * 0.5 + 0.5, truncated
                // to 200.
                int iDistance = (int)((iPosX - cx) * (1 / StartMother.RatioX) + 0.5);
                if (iDistance > 0)
                {
                    // The text's x moves left by 7 scaled pixels per digit, so numbers of
                    // different lengths end near the same spot.
                    this.myBackBufferGraphics.DrawString(Convert.ToString(iDistance), this.myFont, this.myBlackBrush, (int)(49 * StartMother.FRatioX) - (Convert.ToString(iDistance).Length * (int)(7 * StartMother.FRatioX)), 0f); //7 is default
                }
                e.Graphics.DrawImage(this.myBackBuffer, 0, 0);
                // Stored only after drawing, so the next frame's elapsed time covers this whole
                // frame.
                this.myLastPaint = now;
            }
        }

        /// <summary>
        /// Returns true when screen point (x, y) lies on a blocking pixel of the collision bitmaps
        /// and, on a passable pixel, updates Slo and Acc as a side effect.
        /// </summary>
        private bool CheckCrash(int x, int y)
        {
            try
            {
                double fFactorX = 1.0;
                double fFactorY = 1.0;
                if (bImages[CurImage1] != null)
                {
                    // The factors map screen pixels to collision-bitmap pixels using the slot-1
                    // bitmap's size against the play area. For example, a 240-wide bitmap on a
                    // 480-wide area gives 0.5, so screen x 300 samples bitmap x 150.
                    fFactorX = (double)bImages[CurImage1].Width / FullArea.Width;
                    fFactorY = (double)bImages[CurImage1].Height / FullArea.Height;
                }
                x = (int)(x * fFactorX);
                y = (int)(y * fFactorY);
                int iCX = (int)(cx * fFactorX);
                int iScrolledWidth = (int)(scrolledWidth * fFactorX);

                // Points left of cx lie over the start image and never count as a crash.
                if (x - iCX > 0)
                {
                    Color cColor;
                    if (iFront == 1)
                    {
                        //Relative to Image1
                        if (iScrolledWidth + iCX + bImages[CurImage1].Width > x)
                        {
                            // The point lies on the front image and is sampled at its offset from
                            // cx + scrolledWidth. Otherwise, below, it is sampled on the back image,
                            // shifted by the front image's width.
                            if (x - iCX - iScrolledWidth >= 0 && y >= 0 && (x - iCX - iScrolledWidth) < bImages[CurImage1].Width && y < bImages[CurImage1].Height)
                            {
                                cColor = bImages[CurImage1].GetPixel(x - iCX - iScrolledWidth, y);
                                // White, pure red and pure green are passable; any other colour is
                                // a crash.
                                if (cColor.ToArgb() != Color.White.ToArgb() && cColor.ToArgb() != Color.FromArgb(255, 0, 0).ToArgb() && cColor.ToArgb() != Color.FromArgb(0, 255, 0).ToArgb())
                                {
                                    return true;
                                }
                                // A passable colour sets the flags for ApplyDevicePhysics: red
                                // sets Slo, green sets Acc, and white clears both.
                                if (cColor.ToArgb() == Color.FromArgb(255, 0, 0).ToArgb())
                                {
                                    Slo = true;
                                }
                                else Slo = false;
                                if (cColor.ToArgb() == Color.FromArgb(0, 255, 0).ToArgb())
                                {
                                    Acc = true;
                                }
                                else Acc = false;
                            }
                        }
                        else
                        {
                            // The point lies past the front image, so it is sampled on the back
                            // image, shifted left by the front image's width.
                            if (x - iCX - iScrolledWidth - bImages[CurImage1].Width >= 0 && y >= 0 && (x - iCX - iScrolledWidth - bImages[CurImage1].Width) < bImages[CurImage2].Width && y < bImages[CurImage2].Height)
                            {
                                cColor = bImages[CurImage2].GetPixel(x - iCX - iScrolledWidth - bImages[CurImage1].Width, y);
                                if (cColor.ToArgb() != Color.White.ToArgb() && cColor.ToArgb() != Color.FromArgb(255, 0, 0).ToArgb() && cColor.ToArgb() != Color.FromArgb(0, 255, 0).ToArgb())
                                {
                                    return true;
                                }
                                if (cColor.ToArgb() == Color.FromArgb(255, 0, 0).ToArgb())
                                {
                                    Slo = true;
                                }
                                else Slo = false;
                                if (cColor.ToArgb() == Color.FromArgb(0, 255, 0).ToArgb())
                                {
                                    Acc = true;
                                }
                                else Acc = false;
                            }
                        }
                    }
                    // iFront is not changed above, so only one of the two branches runs; this one
                    // is the slot-1 logic with the two slots swapped.
                    if (iFront == 2)
                    {
                        //Relative to Image2
                        if (iScrolledWidth + iCX + bImages[CurImage2].Width > x)
                        {
                            if (x - iCX - iScrolledWidth >= 0 && y >= 0 && (x - iCX - iScrolledWidth) < bImages[CurImage2].Width && y < bImages[CurImage2].Height)
                            {
                                cColor = bImages[CurImage2].GetPixel(x - iCX - iScrolledWidth, y);
                                if (cColor.ToArgb() != Color.White.ToArgb() && cColor.ToArgb() != Color.FromArgb(255, 0, 0).ToArgb() && cColor.ToArgb() != Color.FromArgb(0, 255, 0).ToArgb())
                                {
                                    return true;
                                }
                                if (cColor.ToArgb() == Color.FromArgb(255, 0, 0).ToArgb())
                                {
                                    Slo = true;
                                }
                                else Slo = false;
                                if (cColor.ToArgb() == Color.FromArgb(0, 255, 0).ToArgb())
                                {
                                    Acc = true;
                                }
                                else Acc = false;
                            }
                        }
                        else
                        {
                            if (x - iCX - iScrolledWidth - bImages[CurImage2].Width >= 0 && y >= 0 && (x - iCX - iScrolledWidth - bImages[CurImage2].Width) < bImages[CurImage1].Width && y < bImages[CurImage1].Height)
                            {
                                cColor = bImages[CurImage1].GetPixel(x - iCX - iScrolledWidth - bImages[CurImage2].Width, y);
                                if (cColor.ToArgb() != Color.White.ToArgb() && cColor.ToArgb() != Color.FromArgb(255, 0, 0).ToArgb() && cColor.ToArgb() != Color.FromArgb(0, 255, 0).ToArgb())
                                {
                                    return true;
                                }
                                if (cColor.ToArgb() == Color.FromArgb(255, 0, 0).ToArgb())
                                {
                                    Slo = true;
                                }
                                else Slo = false;
                                if (cColor.ToArgb() == Color.FromArgb(0, 255, 0).ToArgb())
                                {
                                    Acc = true;
                                }
                                else Acc = false;
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
            // Points outside both bitmaps or left of cx, and any exception, give false; for points
            // outside, Slo and Acc keep their last values.
            return false;
        }

        protected override void OnPaintBackground(PaintEventArgs paintg)
        {
            //Blank to avoid flickering
        }

        /// <summary>
        /// Used once, to fill myDPM on the first painted frame.
        /// </summary>
        [DllImport("Coredll")]
        static extern int GetDeviceCaps(IntPtr hdc, int nIndex);
        /// <summary>
        /// Cleared by the Back and Restart actions, so closing returns to the start form instead of
        /// ending the application.
        /// </summary>
        public bool _fExitAppOnClose = true;
        /// <summary>
        /// Set by CheckCrash from the pixel under the ball and read by the next ApplyDevicePhysics.
        /// </summary>
        private bool Acc = false, Slo = false;

        /// <summary>
        /// Scrolls the level left; the ball's own motion is handled in OnPaint.
        /// </summary>
        private void UpdatePositions()
        {
            this.cx -= this.Velocity;
        }

        /// <summary>
        /// Every 50 ms this moves the level and requests a repaint; OnPaint does the rest using the
        /// real elapsed time.
        /// </summary>
        private void tmrMove_Tick(object sender, System.EventArgs e)
        {
            this.UpdatePositions();
            this.Invalidate();
        }

        private void tmrSuspend_Tick(object sender, System.EventArgs e)
        {
            SystemIdleTimerReset();
        }

        /// <summary>
        /// Returns the next number for a slot, keeping its parity while images exist and wrapping
        /// to the other parity at the end. With images 1 to 5: slot 1 goes 1, 3, 5, then 2; slot 2
        /// goes 2, 4, then 1. The screen therefore shows 1 to 5 and starts again at 1, 2.
        /// </summary>
        private int NextImage(int current)
        {
            // 999 and 998 are handled before current + 2 is looked up.
            if (current == 999)
            {
                return 2;
            }
            else if (current == 998)
            {
                return 1;
            }
            else
            {
                // When current + 1 exists, this slot must take 1 so the sequence wraps to the
                // first image; otherwise it takes 2.
                if (bImages[current + 2] == null)
                {
                    if (bImages[current + 2 - 1] != null)
                    {
                        return 1;
                    }
                    else
                    {
                        return 2;
                    }
                }
                return current + 2;
            }
        }

        /// <summary>
        /// Must be called after sLevel is set, since every path uses it. It ends by enabling
        /// tmrStart, so loading runs on a later tick after this call returns.
        /// </summary>
        public void MyMother(frmStart frm)
        {
            StartMother = frm;

            Caver.Functions.ResizeAll(this, StartMother.FRatioX, StartMother.FRatioY);

            // pictPause.Height is read after ResizeAll, so the button strip is excluded at its
            // scaled height.
            this.FullArea = new Rectangle(
                0,
                0,
                this.ClientSize.Width,
                this.ClientSize.Height - pictPause.Height);
            this.pnlLoading.Width = this.FullArea.Width;
            this.pnlLoading.Height = this.FullArea.Height;

            this.myBall.Radius = StartMother.myRadius;
            // The ball starts at X 0; the first ApplyScreenBounds moves it to X = Radius,
            // vertically centred.
            this.myBall.Position = new Vector2D(0, this.FullArea.Height / 2);
            this.myBall.Velocity = new Vector2D(0, 0);

            // Only this check sets Texture, which both the 000.png path and the start-image
            // drawing depend on.
            if (Directory.Exists(StartupPath + "/gfx/" + this.sLevel + "/Textures"))
            {
                this.Texture = "Textures/";
            }

            if (File.Exists(StartupPath + "/gfx/" + this.sLevel + "/" + this.Texture + "000.png"))
            {
                this.StartImage = new Bitmap(StartupPath + "/gfx/" + this.sLevel + "/" + this.Texture + "000.png");
            }

            if (File.Exists(StartupPath + "/gfx/" + sLevel + "/ball.png"))
            {
                this.BallImage = new Bitmap(StartupPath + "/gfx/" + sLevel + "/ball.png");
            }
            else
            {
                // Falls back to the ball image embedded in the assembly when the level has no
                // ball.png.
                this.BallImage = new Bitmap(Assembly.GetExecutingAssembly().GetManifestResourceStream("Caver.ball.png"));
            }

            // For example, a scrolling velocity of 4 with RatioX 1.5 gives 6.5, truncated to 6
            // pixels per tick.
            this.Velocity = (int)(StartMother.myScrollingVelocity * StartMother.RatioX + 0.5);

            pnlLoading.Visible = true;

            string Difficulty = "";

            // Only the label depends on this; values other than 2, 4, 6 and 8 show "medium".
            switch (Convert.ToInt32(StartMother.myScrollingVelocity))
            {
                case 2:
                    Difficulty = "easy";
                    break;
                case 4:
                    Difficulty = "medium";
                    break;
                case 6:
                    Difficulty = "hard";
                    break;
                case 8:
                    Difficulty = "expert";
                    break;
                default:
                    Difficulty = "medium";
                    break;
            }

            this.lblLoadingDiff.Text = "Difficulty: " + Difficulty;
            this.lblLoadingLevel.Text = "Loading " + sLevel;

            this.tmrStart.Enabled = true;
        }

        /// <summary>
        /// Stops the timers, releases the backlight request and disposes the drawing objects and
        /// loaded images, then exits the application unless Back or Restart cleared the flag.
        /// </summary>
        private void frmMain_Closed(object sender, System.EventArgs e)
        {
            tmrMove.Enabled = false;
            tmrSuspend.Enabled = false;
            ReleasePowerRequirement(hBacklight);
            DisposeBackBuffer();
            myTextBrush.Dispose(); myWhiteBrush.Dispose(); myBlackBrush.Dispose(); myFont.Dispose();

            // Starts at 1 because index 0 is never loaded.
            for (int i = 1; i < 999; i++)
            {
                if (bImages[i] != null)
                {
                    bImages[i].Dispose();
                }
                if (aImages[i] != null)
                {
                    aImages[i].Dispose();
                }
            }
            if (BallImage != null)
            {
                this.BallImage.Dispose();
            }
            if (StartImage != null)
            {
                this.StartImage.Dispose();
            }
            if (this._fExitAppOnClose) { Application.Exit(); }
        }

        /// <summary>
        /// Fires once, one second after the crash, disables itself and opens the high score form
        /// with this level and score.
        /// </summary>
        private void tmrHighscore_Tick(object sender, EventArgs e)
        {
            this.tmrHighscore.Enabled = false;
            frmHighscore HighscoreForm = new frmHighscore();
            HighscoreForm.sLevel = this.sLevel;
            HighscoreForm.iHighscore = this.HighScore;
            HighscoreForm.MyMother(this, StartMother);
            HighscoreForm.Activate();
            HighscoreForm.Visible = true;
        }

        /// <summary>
        /// One-shot loader: it disables itself, loads the level's numbered images, resets the
        /// scroll state and starts play.
        /// </summary>
        private void tmrStart_Tick(object sender, EventArgs e)
        {
            tmrStart.Enabled = false;
            string strFilename = "";
            int iMax = 0;

            // The first pass counts consecutive files from 001.png and stops at the first gap,
            // giving the progress bar's maximum; files after a gap are never loaded.
            for (int i = 1; i < 999; i++)
            {
                // Numbers are padded to three digits: 7 gives "007.png", 42 gives "042.png" and
                // 123 gives "123.png".
                if (i > 99)
                {
                    strFilename = Convert.ToString(i) + ".png";
                }
                else
                {
                    if (i > 9)
                    {
                        strFilename = "0" + Convert.ToString(i) + ".png";
                    }
                    else
                    {
                        strFilename = "00" + Convert.ToString(i) + ".png";
                    }
                }
                if (File.Exists(StartupPath + "/gfx/" + this.sLevel + "/" + strFilename))
                {

                    iMax = i;
                }
                else
                {
                    break;
                }
            }

            this.prgPreload.Maximum = iMax;
            this.prgPreload.Minimum = 0;

            for (int i = 1; i < 999; i++)
            {
                if (i > 99)
                {
                    strFilename = Convert.ToString(i) + ".png";
                }
                else
                {
                    if (i > 9)
                    {
                        strFilename = "0" + Convert.ToString(i) + ".png";
                    }
                    else
                    {
                        strFilename = "00" + Convert.ToString(i) + ".png";
                    }
                }

                if (File.Exists(StartupPath + "/gfx/" + this.sLevel + "/" + strFilename))
                {

                    // bImages always come from the level folder and decide collisions; aImages
                    // come from the textures folder when a file of the same name exists there,
                    // else from the same file.
                    this.bImages[i] = new Bitmap(StartupPath + "/gfx/" + this.sLevel + "/" + strFilename);

                    if (File.Exists(StartupPath + "/gfx/" + this.sLevel + "/textures/" + strFilename))
                    {
                        this.aImages[i] = new Bitmap(StartupPath + "/gfx/" + this.sLevel + "/textures/" + strFilename);
                    }
                    else
                    {
                        this.aImages[i] = new Bitmap(StartupPath + "/gfx/" + this.sLevel + "/" + strFilename);
                    }
                    // The check keeps Value within the range set above.
                    if (this.prgPreload.Maximum >= i && this.prgPreload.Minimum <= i)
                    {
                        this.prgPreload.Value = i;
                    }
                    this.Invalidate();
                }
                else
                {
                    break;
                }
            }

            // Level images begin 200 scaled pixels to the right, after the start image, with slot
            // 1 in front.
            this.cx = (int)(200 * StartMother.FRatioX + 0.5);
            this.scrolledWidth = 0;
            this.iFront = 1;
            pnlLoading.Visible = false;
            this.pictBack.Enabled = true;
            this.pictBack.Image = Caver.Images.imgBack;
            this.pictPause.Enabled = true;
            this.pictPause.Image = Caver.Images.imgPause;
            // Reset so the first physics step doesn't include the loading time.
            this.myLastPaint = Environment.TickCount;
            this.tmrMove.Enabled = true;
        }

        /// <summary>
        /// Returns to the start form without ending the application.
        /// </summary>
        private void pictBack_Click(object sender, EventArgs e)
        {
            _fExitAppOnClose = false;
            StartMother.Show();
            this.Close();
        }

        /// <summary>
        /// The button's current image chooses the action: pause, resume or restart.
        /// </summary>
        private void pictPause_Click(object sender, EventArgs e)
        {
            if (pictPause.Image == Caver.Images.imgPause)
            {
                tmrMove.Enabled = false;
                pictPause.Image = Caver.Images.imgResume;
            }
            else if (pictPause.Image == Caver.Images.imgResume)
            {
                myLastPaint = Environment.TickCount;
                // Velocity is zeroed and myLastPaint reset, so the first frame after resuming
                // doesn't apply the paused time as one step.
                myBall.Velocity = new Vector2D(0, 0);
                tmrMove.Enabled = true;
                pictPause.Image = Caver.Images.imgPause;
            }
            else if (pictPause.Image == Caver.Images.imgRestart)
            {
                // Shows the start form, asks it to restart the game and closes this form without
                // ending the application.
                _fExitAppOnClose = false;
                StartMother.Show();
                StartMother.RestartGame();
                this.Close();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout for a 240 × 320 screen, which MyMother rescales with ResizeAll. tmrMove
        /// ticks every 50 ms, tmrSuspend runs from creation every 10 s, and tmrHighscore waits 1 s.
        /// </summary>
        private void InitializeComponent()
        {
            this.tmrMove = new System.Windows.Forms.Timer();
            this.tmrSuspend = new System.Windows.Forms.Timer();
            this.tmrHighscore = new System.Windows.Forms.Timer();
            this.pnlLoading = new System.Windows.Forms.Panel();
            this.lblLoadingDiff = new System.Windows.Forms.Label();
            this.lblLoadingLevel = new System.Windows.Forms.Label();
            this.prgPreload = new System.Windows.Forms.ProgressBar();
            this.label1 = new System.Windows.Forms.Label();
            this.tmrStart = new System.Windows.Forms.Timer();
            this.pictBack = new System.Windows.Forms.PictureBox();
            this.pictPause = new System.Windows.Forms.PictureBox();
            this.pnlLoading.SuspendLayout();
            this.SuspendLayout();
            // 
            // tmrMove
            // 
            this.tmrMove.Interval = 50;
            this.tmrMove.Tick += new System.EventHandler(this.tmrMove_Tick);
            // 
            // tmrSuspend
            // 
            this.tmrSuspend.Enabled = true;
            this.tmrSuspend.Interval = 10000;
            this.tmrSuspend.Tick += new System.EventHandler(this.tmrSuspend_Tick);
            // 
            // tmrHighscore
            // 
            this.tmrHighscore.Interval = 1000;
            this.tmrHighscore.Tick += new System.EventHandler(this.tmrHighscore_Tick);
            // 
            // pnlLoading
            // 
            this.pnlLoading.Controls.Add(this.lblLoadingDiff);
            this.pnlLoading.Controls.Add(this.lblLoadingLevel);
            this.pnlLoading.Controls.Add(this.prgPreload);
            this.pnlLoading.Controls.Add(this.label1);
            this.pnlLoading.Location = new System.Drawing.Point(0, 0);
            this.pnlLoading.Name = "pnlLoading";
            this.pnlLoading.Size = new System.Drawing.Size(239, 293);
            // 
            // lblLoadingDiff
            // 
            this.lblLoadingDiff.Location = new System.Drawing.Point(29, 47);
            this.lblLoadingDiff.Name = "lblLoadingDiff";
            this.lblLoadingDiff.Size = new System.Drawing.Size(168, 20);
            this.lblLoadingDiff.Text = "Difficulty: Medium";
            // 
            // lblLoadingLevel
            // 
            this.lblLoadingLevel.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold);
            this.lblLoadingLevel.Location = new System.Drawing.Point(15, 24);
            this.lblLoadingLevel.Name = "lblLoadingLevel";
            this.lblLoadingLevel.Size = new System.Drawing.Size(222, 23);
            this.lblLoadingLevel.Text = "Loading Level 1";
            // 
            // prgPreload
            // 
            this.prgPreload.Location = new System.Drawing.Point(15, 112);
            this.prgPreload.Name = "prgPreload";
            this.prgPreload.Size = new System.Drawing.Size(210, 19);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(15, 89);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(147, 18);
            this.label1.Text = "Preloading graphics...";
            // 
            // tmrStart
            // 
            this.tmrStart.Tick += new System.EventHandler(this.tmrStart_Tick);
            // 
            // pictBack
            // 
            this.pictBack.Location = new System.Drawing.Point(0, 294);
            this.pictBack.Name = "pictBack";
            this.pictBack.Size = new System.Drawing.Size(120, 26);
            this.pictBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictBack.Click += new System.EventHandler(this.pictBack_Click);
            // 
            // pictPause
            // 
            this.pictPause.Location = new System.Drawing.Point(120, 294);
            this.pictPause.Name = "pictPause";
            this.pictPause.Size = new System.Drawing.Size(120, 26);
            this.pictPause.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictPause.Click += new System.EventHandler(this.pictPause_Click);
            // 
            // frmMain
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.Color.Black;
            this.ClientSize = new System.Drawing.Size(240, 320);
            this.Controls.Add(this.pictPause);
            this.Controls.Add(this.pictBack);
            this.Controls.Add(this.pnlLoading);
            this.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.Location = new System.Drawing.Point(0, 0);
            this.Name = "frmMain";
            this.Text = "Caver";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Closed += new System.EventHandler(this.frmMain_Closed);
            this.pnlLoading.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
