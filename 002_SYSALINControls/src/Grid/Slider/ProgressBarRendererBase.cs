/*
 * Defines the contract for drawing a bar that shows a value between a minimum and a maximum, plus
 * a battery-style renderer. The battery renderer outlines the bar and draws a small nub at its
 * end. It fills the part up to the value with a gradient whose colour depends on how full the bar
 * is, then overlays a fading shine. In vertical orientation width and height swap roles, the nub
 * moves to the top and the fill grows up from the bottom.
 */
using System.Drawing;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Slider
{
    /// <summary>
    /// Base class for progress bar renderers.
    /// </summary>
    public abstract class ProgressBarRendererBase
    {
        /// <summary>
        /// Implementations paint the whole bar inside bounds on g, placing value relative to min
        /// and max.
        /// </summary>
        public abstract void DrawBar(Graphics g, Rectangle bounds, Orientation orientation, int min, int max, int value);

        /// <summary>
        /// Draws a single line at the given offset inside the rectangle.
        /// </summary>
        /// <param name="gc"></param>
        /// <param name="backRect"></param>
        private void DrawLine(Graphics gc, Rectangle backRect, int px, int r, int g, int b, Orientation orientation)
        {
            using (Pen p = new Pen(Color.FromArgb(r, g, b)))
            {
                if (orientation == Orientation.Horizontal)
                {
                    gc.DrawLine(p, backRect.X, backRect.Y + px, backRect.Width + backRect.X - 1, backRect.Y + px);
                }
                else
                {
                    gc.DrawLine(p, backRect.X + px, backRect.Top, backRect.X + px, backRect.Bottom - 1);
                }
            }
        }
    }

    /// <summary>
    /// A nice looking battery like bar.
    /// </summary>
    public class ProgressBarRendererBattery : ProgressBarRendererBase
    {
        /// <summary>
        /// Last item of rainbow.
        /// </summary>
        private double redOffset = 0.15;
        /// <summary>
        /// Fill fractions below this draw red; it is tested before OrangeOffset, so it wins even if
        /// set higher.
        /// </summary>
        public double RedOffset
        {
            get { return redOffset; }
            set { redOffset = value; }
        }

        /// <summary>
        /// Second of important rainbow color
        /// </summary>
        private double orangeOffset = 0.3;
        /// <summary>
        /// Fractions from RedOffset up to below this draw orange.
        /// </summary>
        public double OrangeOffset
        {
            get { return orangeOffset; }
            set { orangeOffset = value; }
        }

        /// <summary>
        /// Third interesting part of rainbow.
        /// </summary>
        private double yellowOffset = 0.7;
        /// <summary>
        /// Fractions from OrangeOffset up to below this draw yellow; anything at or above keeps the
        /// default green.
        /// </summary>
        public double YellowOffset
        {
            get { return yellowOffset; }
            set { yellowOffset = value; }
        }

        /// <summary>
        /// Draws property bar. This call is triggered when value in control change.
        /// </summary>
        public override void DrawBar(Graphics g, Rectangle bounds, Orientation orientation, int min, int max, int value)
        {
            // Half the bar thickness, used to centre the nub and as the shine's depth.
            int halfbounds = bounds.Height / 2;
            int barLeft = bounds.Left + 1;
            int barTop = bounds.Top + 1;
            int pointerWidth = 5; //width of pointer on right

            // For horizontal bounds of 100 by 20 this gives barWidth 95, barHeight 18 and
            // halfbounds 10; 5 pixels are left at the end for the nub.
            int barWidth = bounds.Width - pointerWidth;
            int barHeight = bounds.Height - 2;
            if (orientation == Orientation.Vertical)
            {
                barWidth = bounds.Width - 2;
                barHeight = bounds.Height - pointerWidth;

                halfbounds = bounds.Width / 2;
            }
            // When min equals max, percent stays 0 and the bar is drawn empty instead of dividing
            // by zero.
            int range = max - min;
            double percent = 0;
            if (range != 0)
            {
                //Calculate normalized 0-1 presentation of value. 
                percent = ((float)value - (float)min) / (float)range;
            }
            // With min 0, max 100, value 40 and barWidth 95, pointerPos is 38.
            int pointerPos = (int)((float)barWidth * percent);
            if (orientation == Orientation.Vertical)
            {
                pointerPos = (int)((float)barHeight * percent);
            }
            Pen p = new Pen(Color.FromArgb(211, 211, 211), 1);
            SolidBrush b = new SolidBrush(Color.FromArgb(211, 211, 211));

            Rectangle r = new Rectangle(barLeft, barTop, barWidth, barHeight);
            // The 4 by 8 nub sits just past the bar end, centred on the thickness: with Top 0 and
            // halfbounds 10 it spans y 6 to 14.
            Rectangle pointer = new Rectangle(barLeft + barWidth, bounds.Top + halfbounds - 4, 4, 8);
            if (orientation == Orientation.Vertical)
            {
                // In vertical mode the nub turns 8 by 4 at the top, and the outline moves down 4
                // pixels to make room for it.
                pointer.X = bounds.Left + halfbounds - 4;
                pointer.Y = barTop;
                pointer.Width = 8;
                pointer.Height = 4;

                r.Y += pointerWidth - 1;
                r.Height = barHeight - 1;
            }

            g.DrawRectangle(p, r);
            g.FillRectangle(b, pointer);

            // make colors.

            Color pVal = Color.FromArgb(44, 200, 44);
            Color pVal2 = Color.FromArgb(160, 255, 160);
            Color barBorderColor = Color.FromArgb(10, 99, 10);

            // The colour uses a fraction of barWidth minus pointerWidth, not of barWidth: with barWidth
            // 95 and pointerPos 38 that is 38 / 90 ≈ 0.42, yellow for the default offsets.
            double valuepercent = pointerPos / (double)(barWidth - pointerWidth);
            if (orientation == Orientation.Vertical)
            {
                valuepercent = pointerPos / (double)(barHeight - pointerWidth);
            }

            if (valuepercent < redOffset)
            {
                pVal = Color.FromArgb(133, 0, 0);
                pVal2 = Color.FromArgb(188, 0, 0);
                barBorderColor = Color.FromArgb(99, 0, 0);
            }
            else if (valuepercent < orangeOffset)
            {
                pVal = Color.FromArgb(225, 158, 12);
                pVal2 = Color.FromArgb(225, 188, 12);
                barBorderColor = Color.FromArgb(200, 122, 0);
            }
            else if (valuepercent < yellowOffset)
            {
                pVal = Color.FromArgb(225, 201, 5);
                pVal2 = Color.FromArgb(230, 230, 166);
                barBorderColor = Color.FromArgb(170, 170, 80);
            }

            // The gradient runs across the bar's thickness, so a horizontal bar gets a vertical
            // gradient.
            System.Drawing.Drawing2D.LinearGradientMode grdMode =
                (orientation == Orientation.Horizontal) ?
                System.Drawing.Drawing2D.LinearGradientMode.Vertical :
                System.Drawing.Drawing2D.LinearGradientMode.Horizontal;

            // Draw bar.
            Pen barBorder = new Pen(barBorderColor);
            // The fill starts 1 pixel inside the outline; with pointerPos 38 it is 37 wide, and
            // barRect2 insets it once more for the gradient.
            Rectangle barRect = new Rectangle(barLeft + 1, barTop + 1, pointerPos - 1, barHeight - 2);
            Rectangle barRect2 = new Rectangle(barRect.Left + 1, barRect.Top + 1, barRect.Width - 1, barRect.Height - 1);
            if (orientation == Orientation.Vertical)
            {
                barRect.X = barLeft + 1;
                // Vertical fill is anchored at the outline's bottom and extends up by pointerPos.
                barRect.Y = r.Bottom - pointerPos;
                barRect.Height = pointerPos - 1;
                barRect.Width = barWidth - 2;

                barRect2 = new Rectangle(barRect.Left + 1, barRect.Top + 1, barRect.Width - 1, barRect.Height - 1);
            }

            g.DrawRectangle(barBorder, barRect);

            // When pointerPos is 0 or 1, for example value equal to min, the inner rectangle has
            // no area and a LinearGradientBrush cannot be built from it.
            if (barRect2.Width > 0 && barRect2.Height > 0)
            {
                using (System.Drawing.Drawing2D.LinearGradientBrush back = new System.Drawing.Drawing2D.LinearGradientBrush(barRect2, pVal, pVal2, grdMode))
                {
                    g.FillRectangle(back, barRect2);
                }
            }


            {
                int endAlpha = 10;
                int startAlpha = 255;
                // The shine spans nearly the full bar length regardless of value, covering the
                // first half of its thickness: 92 by 10 for the example bounds.
                Rectangle shine = new Rectangle(barLeft + 2, bounds.Top + 2, barWidth - 3, halfbounds);
                if (orientation == Orientation.Vertical)
                {
                    shine.X = barLeft + 1;
                    shine.Y = bounds.Top + pointerWidth + 2;
                    shine.Width = halfbounds;
                    shine.Height = barHeight - 4;
                }

                Color shineStart = Color.FromArgb(startAlpha, 222, 222, 222);
                // The shine fades from opaque light grey to almost transparent (alpha 10) across
                // its depth.
                Color shineEnd = Color.FromArgb(endAlpha, 222, 222, 222);
                using (System.Drawing.Drawing2D.LinearGradientBrush back = new System.Drawing.Drawing2D.LinearGradientBrush(shine, shineStart, shineEnd, grdMode))
                {
                    g.FillRectangle(back, shine);
                }
            }
        }
    }
}
