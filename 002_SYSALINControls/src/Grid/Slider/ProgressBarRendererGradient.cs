/*
 * Draws a rounded progress bar: a gradient background, a solid fill sized by the value's fraction
 * of min..max, a fading highlight on half of the fill, and a border. The fill grows from the left
 * when horizontal and from the bottom when vertical. The colors come from five properties; setting
 * ColorType, which the constructor does with Blue, loads a preset for all five, and each can be
 * changed afterwards.
 */
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Slider
{
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;

    public class ProgressBarRendererGradient : ProgressBarRendererBase
    {

        public ProgressBarRendererGradient()
        {
            ColorType = SliderColorType.Blue;
        }

        /// <summary>
        /// padding insets the rounded shape from the given bounds; paddingBar only shortens the
        /// length that the fill fraction is scaled by, 9 pixels on each axis.
        /// </summary>
        private readonly Padding padding = new Padding(2, 3, 2, 3);
        private readonly Padding paddingBar = new Padding(5, 5, 4, 4);

        #region Override

        public override void DrawBar(Graphics g, Rectangle bounds,
            Orientation orientation, int min, int max, int value)
        {
            // Antialiasing stays set on the caller's Graphics after this method returns.
            g.SmoothingMode = SmoothingMode.AntiAlias;
            var penBorder = new Pen(BorderColor);
            int width = bounds.Width;
            int height = bounds.Height;

            var newBounds = new Rectangle(bounds.Left + padding.Left,
                bounds.Top + padding.Top, width - padding.Left - padding.Right, height - padding.Top - padding.Bottom);
            // The background gradient runs across the bar, so a horizontal bar shades from top to
            // bottom.
            var gradientMode = orientation == Orientation.Horizontal ? LinearGradientMode.Vertical : LinearGradientMode.Horizontal;

            GraphicsPath shape = GraphicUtil.RoundRect(newBounds, 2);
            using (var lgb = new LinearGradientBrush(newBounds, BackColorFrom, BackColorTo, gradientMode))
            {
                g.FillPath(lgb, shape);
            }

            if (value > 0)
            {
                // Clipping to the rounded path keeps the square fill corners inside the rounded
                // shape.
                g.SetClip(shape);
                // The fraction divides (value - min) by (max - min). For example,
                // min 0, max 200 and value 50 give 0.25. An equal max and min gives no fill.
                double pos = max == min ? 0 : (double) (value - min)/(max - min);
                int fill;

                if (orientation == Orientation.Horizontal)
                {
                    // Bounds width 200 less 9 gives 191, so a fraction of 0.25 gives a 47-pixel
                    // fill.
                    fill = (int) ((width - paddingBar.Left - paddingBar.Right)*pos);
                    // The horizontal solid rectangle is fill pixels wide, starting at
                    // the left edge.
                    var barBounds = new Rectangle(newBounds.Left, newBounds.Top, fill, newBounds.Height);
                    using (var barBrush = new SolidBrush(ColorBar))
                    {
                        g.FillRectangle(barBrush, barBounds);
                    }

                    // The highlight runs from ColorBarMiddle to the same color at alpha 0 over all
                    // of newBounds, but only the lower half of the fill is painted, so it fades
                    // from about half strength to nothing.
                    Color transparentMiddleColor = Color.FromArgb(0,
                        ColorBarMiddle.R, colorBarMiddle.G,
                        ColorBarMiddle.B);

                    var barMiddle = new Rectangle(newBounds.Left, newBounds.Top + newBounds.Height/2, fill, newBounds.Height/2);
                    using (var barMiddleBrush = new LinearGradientBrush(newBounds, ColorBarMiddle, transparentMiddleColor, LinearGradientMode.Vertical))
                    {
                        g.FillRectangle(barMiddleBrush, barMiddle);
                    }
                }
                else
                {
                    // The vertical fill grows upward from the bottom edge; its highlight covers
                    // the right half and fades left to right.
                    fill = (int) ((height - paddingBar.Top - paddingBar.Bottom)*pos);
                    var barBounds = new Rectangle(newBounds.Left, newBounds.Bottom - fill, newBounds.Width, fill);
                    using (var barBrush = new SolidBrush(ColorBar))
                    {
                        g.FillRectangle(barBrush, barBounds);
                    }

                    Color transparentMiddleColor = Color.FromArgb(0,
                         ColorBarMiddle.R, colorBarMiddle.G,
                         ColorBarMiddle.B);
                    var barMiddle = new Rectangle(newBounds.Left + newBounds.Width/2, newBounds.Bottom - fill, newBounds.Width/2, fill);
                    using (var barMiddleBrush = new LinearGradientBrush(newBounds, ColorBarMiddle, transparentMiddleColor, LinearGradientMode.Horizontal))
                    {
                        g.FillRectangle(barMiddleBrush, barMiddle);
                    }
                }

                g.ResetClip();
            }

            // The clip is already reset, so the full outline is drawn over the fill.
            g.DrawPath(penBorder, shape);

            penBorder.Dispose();
        }

        #endregion

        private Color borderColor;

        public Color BorderColor
        {
            get { return borderColor; }
            set { borderColor = value; }
        }

        private Color colorBar;

        public Color ColorBar
        {
            get { return colorBar; }
            set { colorBar = value; }
        }

        private Color backColorFrom;
        private Color backColorTo;
        private Color colorBarMiddle;

        public Color BackColorFrom
        {
            get { return backColorFrom; }
            set { backColorFrom = value; }
        }

        public Color BackColorTo
        {
            get { return backColorTo; }
            set { backColorTo = value; }
        }

        public Color ColorBarMiddle
        {
            get { return colorBarMiddle; }
            set { colorBarMiddle = value; }
        }

        private SliderColorType colorType;

        public SliderColorType ColorType
        {
            get { return colorType; }

            // Replaces all five colors; a type not handled below keeps the existing colors while
            // still being stored. All three presets use the same white to light gray background.
            set
            {
                colorType = value;
                switch (colorType)
                {
                    case SliderColorType.Blue:
                        {
                            BorderColor = Color.FromArgb(166, 199, 255);
                            ColorBar = Color.FromArgb(222, 235, 255);
                            ColorBarMiddle = Color.FromArgb(188, 213, 255);
                            BackColorFrom = Color.White;
                            BackColorTo = Color.LightGray;
                            break;
                        }
                    case SliderColorType.Black:
                        {
                            BorderColor = Color.FromArgb(33, 33, 33);
                            ColorBar = Color.FromArgb(111, 111, 111);
                            ColorBarMiddle = Color.FromArgb(66, 66, 66);
                            BackColorFrom = Color.White;
                            BackColorTo = Color.LightGray;
                            break;
                        }
                    case SliderColorType.Red:
                        {
                            BorderColor = Color.FromArgb(113, 0, 0);
                            ColorBar = Color.FromArgb(188, 0, 0);
                            ColorBarMiddle = Color.FromArgb(123, 0, 0);
                            BackColorFrom = Color.White;
                            BackColorTo = Color.LightGray;
                            break;
                        }
                }
            }
        }
    }
}
