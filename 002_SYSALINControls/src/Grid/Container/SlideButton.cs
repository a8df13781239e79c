/*
 * Holds an image and a caption and draws them as a button inside Bounds, which the owning code
 * sets before calling Draw. Draw centers a 32x32 image near the top and puts the caption below it.
 * When Pressed is set it fills the whole button gray; otherwise, when Tag holds a Tile, it fills a
 * gradient from the tile's color pair behind the image.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Container
{
    public class SlideButton
    {
        private Image image;
        private string text;
        private bool pressed;
        private object tag;

        private Rectangle bounds = Rectangle.Empty;

        private Color backColor = Color.Empty;

        public SlideButton()
        {
        }

        public SlideButton(Image image, string text)
            : this()
        {
            this.image = image;
            this.text = text;
        }

        #region Properties

        public Image Image
        {
            get { return image; }
            set { image = value; }
        }

        public string Text
        {
            get { return text; }
            set { text = value; }
        }

        public object Tag
        {
            get { return tag; }
            set { tag = value; }
        }

        internal bool Pressed
        {
            get { return pressed; }
            set { pressed = value; }
        }

        internal Rectangle Bounds
        {
            get { return bounds; }
            set { bounds = value; }
        }



        #endregion

        public virtual void Draw(Graphics g, Font font, Color color)
        {
            StringFormat format = new StringFormat();
            format.Alignment = StringAlignment.Center;
            format.Trimming = StringTrimming.EllipsisCharacter;
            Size txtSize = TextRenderer.MeasureText(text, font);
            Rectangle imgRect = new Rectangle();
            imgRect.Width = 32;
            imgRect.Height = 32;
            // Example: Bounds at X 10 with width 80 puts the 32-pixel image at X 10+40-16 = 34,
            // five pixels below the button's top.
            imgRect.X = this.Bounds.X + (this.Bounds.Width / 2) - (imgRect.Width / 2);
            imgRect.Y = this.Bounds.Y + 5;
            if (pressed)
            {
                // The pressed fill covers the whole button, while the tile gradient below fills
                // only a rectangle derived from the image area.
                using (SolidBrush brush = new SolidBrush(Color.Gray))
                {
                    g.FillRectangle(brush, bounds);
                }
            }
            else if (Tag is Tile)
            {
                Tile tile = Tag as Tile;
                // The tile's color maps to a pair of gradient colors, and its GradientAngle sets
                // the gradient's direction.
                TileColorPair pair = TileColorProvider.GetColorPair(tile.TileColor);
                Color c1 = pair.Color1;
                Color c2 = pair.Color2;
                int angle = tile.GradientAngle;
                Rectangle r1 = GraphicUtil.GetRectangle(imgRect, -4);
                using (LinearGradientBrush brush = new LinearGradientBrush(r1, c1, c2, angle,
                   true))
                {
                    g.FillRectangle(brush, r1);
                }
            }
            g.DrawImage(image, imgRect);
            Rectangle txtRect = Rectangle.Empty;
            txtRect.X = bounds.X;
            // The caption starts 7 pixels below the image, spans the full button width and is one
            // measured text height tall. Longer text is trimmed with an ellipsis.
            txtRect.Y = imgRect.Bottom + 7;
            txtRect.Width = bounds.Width;
            txtRect.Height = txtSize.Height;
            using (SolidBrush brush = new SolidBrush(color))
            {
                g.DrawString(text, font, brush, txtRect, format);
            }
        }

        public override int GetHashCode()
        {
            // The hash depends only on Text, so buttons with equal captions share a hash code.
            return this.Text.GetHashCode();
        }
    }
}
