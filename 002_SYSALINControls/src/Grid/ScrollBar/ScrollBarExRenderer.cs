using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.ScrollBar
{
    /// <summary>
    /// Default look of HScrollBarEx and VScrollBarEx, drawn from colour tables that subclasses may refill.
    /// Rows of the 3x8 tables are the states normal, hot and pressed; of the eight shades the first is
    /// the border, 1-3 and 4-6 the gradients of the two halves, the last the grip.
    /// </summary>
    public class ScrollBarExRenderer
    {
        protected Color[,] thumbColors = new Color[3, 8];
        protected Color[,] arrowColors = new Color[3, 8];
        /// <summary>Border, then the four stops of the background gradient.</summary>
        protected Color[] backgroundColors = new Color[5];
        /// <summary>Gradient of the track while it is pressed.</summary>
        protected Color[] trackColors = new Color[2];
        /// <summary>Arrow glyph colour when normal, hot, pressed and disabled.</summary>
        protected Color[] arrowBorderColors = new Color[4];

        public ScrollBarExRenderer()
        {
            int[][] thumb = {
                new[] { 96, 137, 204, 218, 227, 245, 201, 215, 241, 185, 203, 236, 172, 193, 232, 160, 184, 229, 150, 177, 226, 255, 255, 255 },
                new[] { 60, 110, 190, 231, 238, 251, 214, 226, 248, 200, 215, 246, 188, 207, 244, 176, 198, 241, 166, 191, 239, 255, 255, 255 },
                new[] { 40, 90, 170, 190, 207, 238, 175, 195, 233, 160, 184, 229, 148, 174, 225, 136, 165, 221, 126, 157, 218, 255, 255, 255 } };
            for (int s = 0; s < 3; s++)
                for (int i = 0; i < 8; i++)
                    thumbColors[s, i] = arrowColors[s, i] = Color.FromArgb(thumb[s][3 * i], thumb[s][3 * i + 1], thumb[s][3 * i + 2]);
            backgroundColors = new[] { Color.FromArgb(171, 190, 221), Color.FromArgb(227, 235, 246), Color.FromArgb(221, 230, 244),
                Color.FromArgb(215, 226, 242), Color.FromArgb(227, 235, 246) };
            trackColors = new[] { Color.FromArgb(176, 197, 231), Color.FromArgb(205, 219, 241) };
            arrowBorderColors = new[] { Color.FromArgb(77, 97, 133), Color.FromArgb(67, 87, 123), Color.FromArgb(57, 77, 113), Color.FromArgb(160, 160, 160) };
        }

        private static int Row(ScrollBarState state)
        {
            return state == ScrollBarState.Hot ? 1 : state == ScrollBarState.Pressed ? 2 : 0;
        }

        private static LinearGradientMode Across(ScrollOrientation orientation)
        {
            return orientation == ScrollOrientation.HorizontalScroll ? LinearGradientMode.Vertical : LinearGradientMode.Horizontal;
        }

        public virtual void DrawBackground(Graphics g, Rectangle rect, ScrollOrientation orientation)
        {
            if (rect.Width <= 0 || rect.Height <= 0)
                return;
            using (LinearGradientBrush brush = new LinearGradientBrush(rect, backgroundColors[1], backgroundColors[4], Across(orientation)))
            {
                ColorBlend blend = new ColorBlend();
                blend.Colors = new[] { backgroundColors[1], backgroundColors[2], backgroundColors[3], backgroundColors[4] };
                blend.Positions = new[] { 0f, 0.3f, 0.7f, 1f };
                brush.InterpolationColors = blend;
                g.FillRectangle(brush, rect);
            }
            using (Pen pen = new Pen(backgroundColors[0]))
                g.DrawRectangle(pen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1);
        }

        /// <summary>
        /// Four short lines across the middle of the thumb, where it is long enough.
        /// </summary>
        public virtual void DrawThumbGrip(Graphics g, Rectangle rect, ScrollOrientation orientation)
        {
            bool horizontal = orientation == ScrollOrientation.HorizontalScroll;
            if ((horizontal ? rect.Width : rect.Height) < 16)
                return;
            int cx = rect.X + rect.Width / 2, cy = rect.Y + rect.Height / 2;
            using (Pen light = new Pen(thumbColors[0, 7]))
            using (Pen dark = new Pen(thumbColors[0, 0]))
                for (int i = -3; i <= 3; i += 2)
                {
                    if (horizontal)
                    {
                        g.DrawLine(dark, cx + i, cy - 3, cx + i, cy + 3);
                        g.DrawLine(light, cx + i + 1, cy - 3, cx + i + 1, cy + 3);
                    }
                    else
                    {
                        g.DrawLine(dark, cx - 3, cy + i, cx + 3, cy + i);
                        g.DrawLine(light, cx - 3, cy + i + 1, cx + 3, cy + i + 1);
                    }
                }
        }

        /// <summary>
        /// The track shows the background, except while it is pressed.
        /// </summary>
        public virtual void DrawTrack(Graphics g, Rectangle rect, ScrollBarState state, ScrollOrientation orientation)
        {
            if (state != ScrollBarState.Pressed || rect.Width <= 0 || rect.Height <= 0)
                return;
            using (LinearGradientBrush brush = new LinearGradientBrush(rect, trackColors[0], trackColors[1], Across(orientation)))
                g.FillRectangle(brush, rect);
        }

        public virtual void DrawThumb(Graphics g, Rectangle rect, ScrollBarState state, ScrollOrientation orientation)
        {
            DrawShaded(g, rect, thumbColors, Row(state), orientation);
        }

        /// <summary>
        /// A hot or pressed button gets its shaded face; a normal one only its arrow. The arrow is the
        /// down-arrow image, turned to point up, left or right.
        /// </summary>
        public virtual void DrawArrowButton(Graphics g, Rectangle rect, ScrollBarArrowButtonState state, bool arrowUp, ScrollOrientation orientation)
        {
            int kind = (int)state % 5;
            if (kind == (int)ScrollBarState.Hot || kind == (int)ScrollBarState.Pressed)
                DrawShaded(g, rect, arrowColors, Row((ScrollBarState)kind), orientation);
            using (Image image = GetArrowDownButtonImage(state))
            {
                if (orientation == ScrollOrientation.HorizontalScroll)
                    image.RotateFlip(arrowUp ? RotateFlipType.Rotate90FlipNone : RotateFlipType.Rotate270FlipNone);
                else if (arrowUp)
                    image.RotateFlip(RotateFlipType.Rotate180FlipNone);
                g.DrawImage(image, rect.X + (rect.Width - image.Width) / 2, rect.Y + (rect.Height - image.Height) / 2, image.Width, image.Height);
            }
        }

        /// <summary>
        /// A new 9x9 image of a down arrow in the state's arrow colour; the caller disposes it.
        /// </summary>
        protected virtual Image GetArrowDownButtonImage(ScrollBarArrowButtonState state)
        {
            int kind = (int)state % 5;
            Color color = arrowBorderColors[kind == 4 ? 3 : kind == 1 ? 1 : kind == 3 ? 2 : 0];
            Bitmap image = new Bitmap(9, 9);
            using (Graphics g = Graphics.FromImage(image))
            using (SolidBrush brush = new SolidBrush(color))
                g.FillPolygon(brush, new[] { new Point(1, 2), new Point(8, 2), new Point(4, 7) });
            return image;
        }

        private static void DrawShaded(Graphics g, Rectangle rect, Color[,] colors, int row, ScrollOrientation orientation)
        {
            if (rect.Width <= 2 || rect.Height <= 2)
                return;
            Rectangle inner = Rectangle.Inflate(rect, -1, -1);
            using (LinearGradientBrush brush = new LinearGradientBrush(inner, colors[row, 1], colors[row, 6], Across(orientation)))
            {
                ColorBlend blend = new ColorBlend();
                blend.Colors = new[] { colors[row, 1], colors[row, 3], colors[row, 4], colors[row, 6] };
                blend.Positions = new[] { 0f, 0.5f, 0.5f, 1f };
                brush.InterpolationColors = blend;
                g.FillRectangle(brush, inner);
            }
            using (Pen pen = new Pen(colors[row, 0]))
                g.DrawRectangle(pen, inner.X, inner.Y, inner.Width - 1, inner.Height - 1);
        }
    }
}
