namespace SYSALIN.Controls.Misc
{
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;

	/// <summary>
	/// Implements the office 2003 style <seealso cref="System.Windows.Forms.Splitter"/> rendering.
	/// </summary>
	[System.ComponentModel.ToolboxItem(false)]
	public class Office2003SplitterRenderer : SplitterRendererBase
	{
        private Color _gradientFrom;
        private Color _gradientTo;
        private Color _gradientFromHover;
        private Color _gradientToHover;

		/// <summary>
		/// Initializes a new instance of the <see cref="Office2003SplitterRenderer"/> class.
		/// </summary>
		public Office2003SplitterRenderer()
		{
            _gradientFrom = Color.WhiteSmoke;
            _gradientTo = Color.Gray;
            // A pale yellow start colour for the hover gradient.
            _gradientFromHover = Color.FromArgb(255, 238, 194);
            _gradientToHover = Color.Goldenrod;
		}

        public Color GradientFrom
        {
            get { return _gradientFrom; }
            set { _gradientFrom = value; }
        }

        public Color GradientTo
        {
            get { return _gradientTo; }
            set { _gradientTo = value; }
        }

        public Color GradientFromHover
        {
            get { return _gradientFromHover; }
            set { _gradientFromHover = value; }
        }

        public Color GradientToHover
        {
            get { return _gradientToHover; }
            set { _gradientToHover = value; }
        }

		/// <summary>
		/// Draws the <seealso cref="System.Windows.Forms.Splitter"/> background of a vertical oritentated splitter.
		/// </summary>
		/// <param name="g">The <seealso cref="System.Drawing.Graphics"/> to render to.</param>
		/// <param name="rectSplitter">Splitter bounds</param>
		/// <param name="mouseState">Indicates current mouse state over the splitter</param>
		public override void DrawBackgroundVertical(Graphics g, Rectangle rectSplitter, MouseState mouseState)
		{
            // The base draws first. The gradient then fills the whole rectangle over it.
            base.DrawBackgroundVertical(g, rectSplitter, mouseState);

            // A vertical splitter gets a horizontal gradient, running across its width.
            rectSplitter = DrawBackground(g, rectSplitter, mouseState, LinearGradientMode.Horizontal);
		}

        private Rectangle DrawBackground(Graphics g, Rectangle rectSplitter, MouseState mouseState, LinearGradientMode gradMode)
        {
            // Both the plain hover state and hover over the grip use the hover colours.
            bool hover = mouseState == MouseState.Over || mouseState == MouseState.OverGrip;

            Color fromC = hover ? _gradientFromHover : _gradientFrom;
            Color toC = hover ? _gradientToHover : _gradientTo;

            // LinearGradientBrush throws for a rectangle with zero width or height, so the
            // splitter bounds must not be empty.
            using (LinearGradientBrush brush = new LinearGradientBrush(
                rectSplitter,
                fromC,
                toC,
                gradMode))
            {
                g.FillRectangle(brush, rectSplitter);
            }

            return rectSplitter;
        }

		/// <summary>
		/// Draws the <seealso cref="System.Windows.Forms.Splitter"/> background of a horizontal oritentated splitter.
		/// </summary>
		/// <param name="g">The <seealso cref="System.Drawing.Graphics"/> to render to.</param>
		/// <param name="rectSplitter">Splitter bounds</param>
		/// <param name="mouseState">Indicates current mouse state over the splitter</param>
		public override void DrawBackgroundHorizontal(Graphics g, Rectangle rectSplitter, MouseState mouseState)
		{
			base.DrawBackgroundHorizontal(g, rectSplitter, mouseState);

            // A horizontal splitter gets a vertical gradient, running across its height.
            DrawBackground(g, rectSplitter, mouseState, LinearGradientMode.Vertical);
        }
	}
}
