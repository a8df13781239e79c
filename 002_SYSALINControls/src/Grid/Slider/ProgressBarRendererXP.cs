/*
 * Paints an XP-style progress bar. The frame is a white rounded area with a black outline and a
 * gray inner outline. Inside it, a green fill is sized by where value lies between min and max,
 * shaded with colored lines along its edges and split by white separators every PartsWidth pixels.
 * Horizontal bars fill from left to right, and vertical bars fill from the bottom up. The private
 * DrawLine helper draws one shading line across the fill at a given offset.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Slider
{
    /// <summary>
    /// Rprepresents an XP renderer of progress bar.
    /// </summary>
    public class ProgressBarRendererXP : ProgressBarRendererBase
    {
        /// <summary>
        /// Inset of the rounded frame from bounds; for 100x20 bounds, backRect is (2, 3, 96, 14).
        /// </summary>
        private Padding padding = new Padding(2, 3, 2, 3);

        /// <summary>
        /// Inset of the green fill from bounds, kept separate from the frame padding so the fill
        /// sits inside the frame outlines.
        /// </summary>
        private Padding paddingBar = new Padding(5, 5, 4, 4);
        
        /// <summary>
        /// Gets or sets parts width.
        /// </summary>
        public int PartsWidth
        {
            get
            {
                return partsWidth;
            }

            set
            {
                // Zero or negative values are stored as 0. That later gives countParts 0, so no
                // separators are drawn.
                if (value <= 0)
                {
                    partsWidth = 0;
                    return;
                }

                partsWidth = value;
            }
        }
        
        private int partsWidth = 10;

        /// <summary>
        /// Draws the frame first, then the fill, the shading lines and the separators. This order
        /// matters because each layer paints over the previous one.
        /// </summary>
        public override void DrawBar(Graphics g, Rectangle bounds, Orientation orientation, int min, int max, int value)
        {
            Pen penBlack = new Pen(Color.Black);
            Pen penWhite = new Pen(Color.White);
            Pen penGray = new Pen(Color.FromArgb(199, 199, 199));

            Rectangle backRect = new Rectangle(bounds.Left + padding.Left,
                                               bounds.Top + padding.Top,
                                               bounds.Width - padding.Left - padding.Right,
                                               bounds.Height - padding.Top - padding.Bottom);

            // The path from GraphicUtil.RoundRect for backRect is filled white and then outlined
            // in black.
            GraphicsPath path = SYSALIN.Controls.Grid.Util.GraphicUtil.RoundRect(backRect, 2);

            using (SolidBrush brush = new SolidBrush(Color.White))
                g.FillPath(brush, path);

            g.DrawPath(penBlack, path);

            // A second outline 1 px inside the frame is drawn in gray, giving the border a double
            // edge.
            Rectangle innerRect = new Rectangle(backRect.Left + 1,
                                                backRect.Top + 1,
                                                backRect.Width - 2,
                                                backRect.Height - 2);

            path = SYSALIN.Controls.Grid.Util.GraphicUtil.RoundRect(innerRect, 2);
            
            g.DrawPath(penGray, path);
                                    
            // length stays 0 when value is at or below min.
            int length = 0;
            // A value at or below min draws only the empty frame.
            if (value > min)
            {
                double maxInRange = max - min;

                double percentComplete = 0;
                // An empty or reversed range leaves percentComplete at 0. The value is shifted
                // by min and the fill is capped at 100 %.
                if (maxInRange > 0)
                    percentComplete = ((double)(value - min)) / maxInRange;
                if (percentComplete > 1)
                    percentComplete = 1;

                length = 0;

                SolidBrush brushFilling = new SolidBrush(Color.FromArgb(131, 174, 118));
                Rectangle fillingRect = Rectangle.Empty;
                if (orientation == Orientation.Horizontal)
                {
                    // The horizontal fill spans the padded width. With bounds width 100 the track
                    // is 91 px; for min 0, max 200 and value 50, the fill is (int)(91 * 0.25) = 22
                    // px.
                    length = (int)((bounds.Width - paddingBar.Left - paddingBar.Right) * percentComplete);

                    fillingRect = new Rectangle(bounds.X + paddingBar.Left, bounds.Y + paddingBar.Top,
                                             length, bounds.Height - paddingBar.Top - paddingBar.Bottom);
                }
                else
                {
                    length = (int)((bounds.Height - paddingBar.Top - paddingBar.Bottom) * percentComplete);

                    // The vertical fill is anchored at the bottom. Its top is Bottom - 4 - 1 -
                    // length, so it grows upward as length increases.
                    fillingRect = new Rectangle(bounds.X + paddingBar.Left, bounds.Bottom - paddingBar.Bottom - 1 - length,
                                             bounds.Width - paddingBar.Right - paddingBar.Left, length);
                }

                g.FillRectangle(brushFilling, fillingRect);

                // Six shading lines are drawn at offsets 0 to 5 from the fill's top edge, or from
                // its left edge when vertical, each in its own RGB shade.
                DrawLine(g, fillingRect, 0, 179, 149, 142, orientation);
                DrawLine(g, fillingRect, 1, 153, 200, 142, orientation);
                DrawLine(g, fillingRect, 2, 164, 212, 152, orientation);
                DrawLine(g, fillingRect, 3, 195, 227, 186, orientation);
                DrawLine(g, fillingRect, 4, 164, 212, 152, orientation);
                DrawLine(g, fillingRect, 5, 141, 188, 130, orientation);

                // px is the fill's thickness across the bar. The next three lines are therefore
                // placed near the far edge, at px - 1, px - 2 and px - 5.
                int px = orientation == Orientation.Horizontal ? fillingRect.Height : fillingRect.Width; 

                DrawLine(g, fillingRect, px - 1, 152, 200, 140, orientation);
                DrawLine(g, fillingRect, px - 2, 143, 188, 130, orientation);
                DrawLine(g, fillingRect, px - 5, 118, 166, 106, orientation);

                if (orientation == Orientation.Horizontal)
                {                                                                             
                    // The segment size is capped at the fill length. For a 22 px fill and
                    // PartsWidth 10, countParts is 2, with separators at bounds.X + 14 and
                    // bounds.X + 24.
                    int widthLocal = PartsWidth >= fillingRect.Width ? fillingRect.Width : PartsWidth;
                    int countParts = 0;
                    if (widthLocal > 0)
                        countParts = fillingRect.Width / widthLocal;

                    // Separators are 2 px wide white lines that cross the whole padded height of
                    // the bar, not just the fill.
                    penWhite.Width = 2.0f;
                    for (int i = 1; i <= countParts; i++)
                        g.DrawLine(penWhite, bounds.X + i * widthLocal + paddingBar.Left - 1, bounds.Y + paddingBar.Top, bounds.X + i * widthLocal + paddingBar.Left - 1, bounds.Y + bounds.Height - paddingBar.Bottom);
                }
                else
                {
                    // The vertical case works the same way. Separators are measured upward from
                    // the bottom of the fill area, one every widthLocal pixels.
                    int widthLocal = PartsWidth >= fillingRect.Height ? fillingRect.Height : PartsWidth;
                    int countParts = 0;
                    if (widthLocal > 0)
                        countParts = fillingRect.Height / widthLocal;

                    penWhite.Width = 2.0f;
                    for (int i = 1; i <= countParts; i++)
                        g.DrawLine(penWhite, bounds.X + paddingBar.Left, bounds.Bottom - paddingBar.Bottom + 1 - i * widthLocal, bounds.Right - paddingBar.Right, bounds.Bottom - paddingBar.Bottom + 1 - i * widthLocal);
                }
            }

            // These pens are created without using blocks and are disposed here, at the end.
            penBlack.Dispose();
            penGray.Dispose();
            penWhite.Dispose();
        }

        /// <summary>
        /// When horizontal, draws one line across the whole width of backRect at Y + px. When
        /// vertical, draws one line down its whole height at X + px. A new pen is created and
        /// disposed on each call.
        /// </summary>
        private void DrawLine(Graphics gc, Rectangle backRect, int px, int r, int g, int b, Orientation orientation)
        {
            Pen pen = new Pen(Color.FromArgb(r, g, b));

            if (orientation == Orientation.Horizontal)
                gc.DrawLine(pen, backRect.X, backRect.Y + px, backRect.Width + backRect.X - 1, backRect.Y + px);
            else
                gc.DrawLine(pen, backRect.X + px, backRect.Top, backRect.X + px, backRect.Bottom - 1);

            pen.Dispose();
        }
               
    }

}
