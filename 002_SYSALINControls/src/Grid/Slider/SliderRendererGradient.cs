using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using SYSALIN.Controls.Grid.Util;
using SYSALIN.Controls.Grid.Properties;

namespace SYSALIN.Controls.Grid.Slider
{
    /// <summary>
    /// Description of SliderRendererGradient
    /// </summary>
    public class SliderRendererGradient : SliderRendererBase
    {
        /// <summary>
        /// The line and tick colours and thumb images are assigned only by the ColorType setter or
        /// their own properties; the gradient ends start at the Blue values. This initial value
        /// does not run that setter.
        /// </summary>
        SliderColorType colorType = SliderColorType.Blue;
        Color colorSliderFrom = Color.FromArgb(255, 255, 255);
        Color colorSliderTo = Color.FromArgb(144, 188, 255);

        /// <summary>
        /// Initializes a new instance of the <see cref="SliderRendererGradient"/> class.
        /// </summary>
        public SliderRendererGradient() : base() {}
        
        public override void Init(ExSlider slider)
        {
            base.Init(slider);
        }
        
        #region Properties
        /// <summary>
        /// The color the gradient of the slide line starts with.
        /// Only used when you set <see cref="ThumbImageTopLeft"/> or <see cref="ThumbImageBoth"/> and <see cref="ThumbImageBottomRight"/> to null.
        /// Used when you change the <see cref="ColorType"/> property (see also <see cref="ColorSliderTo"/>)
        /// </summary>
        public Color ColorSliderFrom
        {
            get { return colorSliderFrom; }
            set { colorSliderFrom = value; }
        }

        /// <summary>
        /// The color the gradient of the slide line ends with.
        /// Only used when you set <see cref="ThumbImageTopLeft"/> or <see cref="ThumbImageBoth"/> and <see cref="ThumbImageBottomRight"/> to null.
        /// Used when you change the <see cref="ColorType"/> property (see also <see cref="ColorSliderFrom"/>)
        /// </summary>
        public Color ColorSliderTo
        {
            get { return colorSliderTo; }
            set { colorSliderTo = value; }
        }        

        /// <summary>
        /// Set the color of the slider (gradient line)
        /// Create new instances of the images <see cref="SliderRendererBase.ThumbImageTopLeft"/> and <see cref="SliderRendererBase.ThumbImageBoth"/>n
        /// Only used when you set <see cref="SliderRendererBase.ThumbImageTopLeft"/> or <see cref="SliderRendererBase.ThumbImageBoth"/> and <see cref="SliderRendererBase.ThumbImageBottomRight"/> to null.
        /// In this case, <see cref="ColorSliderFrom"/> and <see cref="ColorSliderTo"/> are also set
        /// </summary>
        public SliderColorType ColorType
        {
            get {return colorType;}
            set
            {
                // Setting any value, even the current one, overwrites the line and tick colours,
                // both gradient ends and both thumb images. A value outside the three cases keeps
                // the previous ones.
                colorType = value;
                switch(colorType)
                {
                case SliderColorType.Blue:
                    TickLineColor = Color.FromArgb(122, 166, 255);
                    SliderLineColor = Color.FromArgb(122, 166, 255);
                    colorSliderFrom = Color.FromArgb(255, 255, 255);
                    colorSliderTo = Color.FromArgb(144, 188, 255);
                    thumbImageBoth = Resources.ThumbOffice2007Both;
                    thumbImageTopLeft = Resources.ThumbOffice2007Top;
                    break;
                case SliderColorType.Black:
                    TickLineColor = Color.FromArgb(99, 99, 99);
                    SliderLineColor = Color.FromArgb(99, 99, 99);
                    colorSliderFrom = Color.FromArgb(255, 255, 255);
                    colorSliderTo = Color.FromArgb(99, 99, 99);
                    thumbImageBoth = Resources.ThumbOfficeBlackBoth;
                    thumbImageTopLeft = Resources.ThumbOfficeBlackTop;
                    break;
                 case SliderColorType.Red:
                    TickLineColor = Color.FromArgb(113, 0, 0);
                    SliderLineColor = Color.FromArgb(133, 0, 0);
                    colorSliderFrom = Color.FromArgb(255, 99, 99);
                    colorSliderTo = Color.FromArgb(113, 0, 0);
                    thumbImageBoth = Resources.ThumbOfficeRedBoth;
                    thumbImageTopLeft = Resources.ThumbOfficeRedTop;
                    break;
                }
                // The flipped thumb images are derived from the images just assigned, so this call
                // must follow the switch.
                CreateFlippedImages();
            }
        }
        #endregion
        
        
        #region Drawing
        /// <summary>
        /// Draws the slider line
        /// </summary>
        /// <param name="g"><see cref="Graphics"/>The graphics object to draw upon</param>
        /// <param name="bounds"><see cref="Rectangle"/>The slider bounds</param>
        /// <param name="orientation"><see cref="Orientation"/>Vertical or horizontal</param>
        /// <param name="tickStyle"><see cref="TickStyle"/>Both, TopLeft or BottomRight</param>
        public override void DrawSlider(Graphics g, Rectangle bounds, Orientation orientation, TickStyle tickStyle)
        {
            Rectangle sliderLineBounds = Rectangle.Empty;
            // The line is 6 pixels thick and starts 5 pixels before the centre, and it is 2 pixels
            // shorter than the bounds along its length. For example, height 20 gives a band from
            // top + 5 to top + 11.
            if(orientation == Orientation.Horizontal)
                sliderLineBounds = new Rectangle(bounds.Left, bounds.Y + (bounds.Height / 2)- 5, bounds.Width - 2, 6);
            else
                sliderLineBounds = new Rectangle(bounds.Left + bounds.Width / 2 - 5, bounds.Y, 6, bounds.Height - 2);
                
            //round corners
            GraphicsPath gp = GraphicUtil.RoundRect(sliderLineBounds, 2f);
            // Clipping to the rounded path gives the rectangular fill its rounded corners.
            g.SetClip(gp);
            // The gradient runs across the line's thickness: vertical for a horizontal slider and
            // horizontal for a vertical one.
            LinearGradientMode lgm = orientation == Orientation.Horizontal ? LinearGradientMode.Vertical : LinearGradientMode.Horizontal;            
            // The brush spans the whole bounds, so only the slice of the gradient under the line
            // shows.
            using(LinearGradientBrush brush = new LinearGradientBrush(bounds, colorSliderFrom, colorSliderTo, lgm))
            {
                g.FillRectangle(brush, sliderLineBounds);
            }
            // ResetClip removes all clipping on g, including any the caller had set.
            g.ResetClip();
            using(Pen penBorder = new Pen(SliderLineColor))
            {
                g.DrawPath(penBorder, gp);                
            }
        }        
        #endregion
    }
}
