using System.Collections;
using System.Drawing;

namespace GInvaders
{
    /// <summary>
    /// The screen the game is drawn on: the background, every sprite list, the score strip, the
    /// level and galaxy banners and the console messages.
    /// </summary>
    public abstract class BasePlayField
    {
        /// <summary>Lists of sprites (background stars, the player's sprites, each wave's aliens), moved and drawn in order.</summary>
        public ArrayList GameSpriteLists = new ArrayList();

        private readonly Font textFont = new Font(FontFamily.GenericSansSerif, 9F, FontStyle.Regular);
        private readonly Font bannerFont = new Font(FontFamily.GenericSansSerif, 14F, FontStyle.Bold);
        private readonly Font titleFont = new Font(FontFamily.GenericSansSerif, 22F, FontStyle.Bold);
        private readonly Brush textBrush = new SolidBrush(Color.WhiteSmoke);
        private readonly Brush bannerBrush = new SolidBrush(Color.FromArgb(128, 192, 255));
        private readonly Brush stripBrush = new SolidBrush(Color.Black);
        private readonly StringFormat centred = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };

        /// <summary>Paints the background over the whole picture.</summary>
        public abstract void Clear(Graphics g);

        /// <summary>
        /// One frame of play: moves and draws every sprite, fires the helper's deferred shot, and
        /// draws the score strip (score, shots left, bombs, lives and health), the banners that are
        /// showing and the console messages, each of which is counted down.
        /// </summary>
        public void UpdateGame(Graphics g, Rectangle area, Rectangle scoreArea, int shotsLeft, ShipSprite ship,
            Bitmap scoreBitmap, Bitmap shotsBitmap, Bitmap bombBitmap, double health,
            string level, Rectangle levelRect, string galaxy, Rectangle galaxyRect, frmMain frmMother)
        {
            Clear(g);
            MoveAndDraw(g);

            if (Variables.ShootAfterUpdate)
            {
                frmMother.fireIt(Variables.SAUx, Variables.SAUy, 0, 1, 0, 1);
                Variables.ShootAfterUpdate = false;
            }

            DrawScoreStrip(g, scoreArea, shotsLeft, ship, scoreBitmap, shotsBitmap, bombBitmap, health);
            if (level.Length > 0) g.DrawString(level, bannerFont, bannerBrush, levelRect, centred);
            if (galaxy.Length > 0) g.DrawString(galaxy, bannerFont, bannerBrush, galaxyRect, centred);
            DrawConsole(g, area);
        }

        /// <summary>The intro before the first level: moving stars, the title and how to begin.</summary>
        public void UpdateStartScreen(Graphics g, Rectangle area)
        {
            Clear(g);
            MoveAndDraw(g);
            DrawTitle(g, area, "G-Invaders", "Ten galaxies are under attack.\r\nTilt to fly, fire to free them.\r\n\r\nTap to start");
        }

        /// <summary>The end after the last galaxy, with the final score.</summary>
        public void UpdateEndScreen(Graphics g, Rectangle area)
        {
            Clear(g);
            MoveAndDraw(g);
            DrawTitle(g, area, "Well done!", "All ten galaxies are free.\r\n\r\nScore: " + Variables.Score);
        }

        private void MoveAndDraw(Graphics g)
        {
            foreach (ArrayList list in GameSpriteLists.ToArray())
            {
                foreach (BaseSprite sprite in list.ToArray())
                {
                    sprite.Update();
                    sprite.Draw(g);
                }
            }
        }

        private void DrawTitle(Graphics g, Rectangle area, string title, string text)
        {
            g.DrawString(title, titleFont, bannerBrush, new Rectangle(area.X, area.Y + area.Height / 6, area.Width, area.Height / 6), centred);
            g.DrawString(text, textFont, textBrush, new Rectangle(area.X, area.Y + area.Height / 3, area.Width, area.Height / 2), centred);
        }

        private void DrawScoreStrip(Graphics g, Rectangle strip, int shotsLeft, ShipSprite ship,
            Bitmap scoreBitmap, Bitmap shotsBitmap, Bitmap bombBitmap, double health)
        {
            g.FillRectangle(stripBrush, strip);
            int row = strip.Height / 3;
            int x = strip.X + 4;
            DrawItem(g, scoreBitmap, Variables.Score.ToString(), x, strip.Y + 2, row);
            DrawItem(g, shotsBitmap, shotsLeft.ToString(), x, strip.Y + 2 + row, row);
            DrawItem(g, bombBitmap, Variables.Bombs.ToString(), x, strip.Y + 2 + 2 * row, row);

            int barX = strip.X + strip.Width / 2;
            int barWidth = strip.Width / 2 - 8;
            g.DrawString("Ships: " + ship.Lives, textFont, textBrush, barX, strip.Y + 2);
            Rectangle bar = new Rectangle(barX, strip.Y + 2 + row, barWidth, row - 6);
            g.DrawRectangle(Pens.Gray, bar);
            if (health > 0)
            {
                Color c = health > 0.5 ? Color.LimeGreen : (health > 0.25 ? Color.Orange : Color.Red);
                using (Brush b = new SolidBrush(c))
                    g.FillRectangle(b, bar.X + 1, bar.Y + 1, (int)((bar.Width - 1) * health), bar.Height - 1);
            }
        }

        private void DrawItem(Graphics g, Bitmap icon, string text, int x, int y, int height)
        {
            int size = height - 4;
            if (icon != null) g.DrawImage(icon, new Rectangle(x, y, size, size));
            g.DrawString(text, textFont, textBrush, x + size + 4, y);
        }

        private void DrawConsole(Graphics g, Rectangle area)
        {
            int y = area.Y + 2;
            for (int i = 0; i < Variables.Console.Length; i++)
            {
                if (string.IsNullOrEmpty(Variables.Console[i])) continue;
                g.DrawString(Variables.Console[i], textFont, textBrush, area.X + 2, y);
                y += textFont.Height;
                if (--Variables.ConsoleInt[i] <= 0) Variables.Console[i] = "";
            }
        }
    }

    /// <summary>A play field of one plain colour.</summary>
    public class PlainPlayField : BasePlayField
    {
        private readonly Color color;

        public PlainPlayField(Color color)
        {
            this.color = color;
        }

        public override void Clear(Graphics g)
        {
            g.Clear(color);
        }
    }

    /// <summary>A play field with a background picture, stretched over the screen.</summary>
    public class ImagePlayField : BasePlayField
    {
        private readonly Bitmap image;

        public ImagePlayField(Bitmap image)
        {
            this.image = image;
        }

        public override void Clear(Graphics g)
        {
            g.DrawImage(image, new Rectangle(0, 0, (int)g.VisibleClipBounds.Width, (int)g.VisibleClipBounds.Height));
        }
    }
}
