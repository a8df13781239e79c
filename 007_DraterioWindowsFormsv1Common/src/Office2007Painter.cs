using System.Collections.Generic;

using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Draterio.Windows.Forms.v1.Common
{
  /// <summary>
  /// Supply painting methods for all Office 2007 painter object based.
  /// </summary>
  internal class Office2007Painter
  {
		#region Colors

		/// <summary>
		/// Gets or sets the Office 2007 color table.
		/// </summary>
	  internal IOffice2007Colors Colors = new Office2007BlueColors();

		#endregion

		#region Constructor

		/// <summary>
    /// Constructor.
    /// </summary>
    public Office2007Painter()
    {
    }

    /// <summary>
    /// Initialize a new Office2007Painter with the given color table.
    /// </summary>
    /// <param name="colors">The color table to use.</param>
    public Office2007Painter(IOffice2007Colors colors)
    {
      // Replaces the default blue table for this painter. Every method below reads Colors when it
      // is called.
      Colors = colors;
    }

		#endregion

		#region Word 2007 Painting
		
		/// <summary>
    /// Draw background colors of Microsoft Word 2007.
    /// </summary>
    /// <param name="g">The graphics to draw.</param>
    /// <param name="rect">The rectangle to draw.</param>
    public void DrawWord2007Background(System.Drawing.Graphics g, Rectangle rect)
    {
      // All four colours come from the current color table.
      DrawWord2007Background(g, rect,
        Colors.Word2007BackgroundColor,
        Colors.Word2007BackgroundLeftUpCornerColorBegin,
        Colors.Word2007BackgroundLeftUpCornerColorEnd,
        Colors.Word2007BackgroundLineColor);
    }

    /// <summary>
    /// Draw background colors of Microsoft Word 2007.
    /// </summary>
    /// <param name="g">The graphics to draw.</param>
    /// <param name="rect">The rectangle to draw.</param>
    public void DrawWord2007Background(System.Drawing.Graphics g, Rectangle rect,
      Color color, Color colorCornerBegin, Color colorCornerEnd, Color colorLine)
    {
      // A zero width or height would make the LinearGradientBrush constructor throw, so such
      // rectangles are skipped. Negative sizes pass this check.
      if (rect.Width == 0 || rect.Height == 0)
        return;
      // Grown by one pixel on each side so the fill also covers the outer edge rows and columns.
      rect.Inflate(1, 1);
      SmoothingMode smooth = g.SmoothingMode;
      g.SmoothingMode = SmoothingMode.HighQuality;

      // Each factor is the share of white mixed into color at that height, from top to bottom. The
      // top is half white, the colour is pure from 62.5% to 75%, and a little white returns near
      // the bottom.
      Blend blend = new Blend(9);
      blend.Positions[0] = 0.000f;
      blend.Positions[1] = 0.125f;
      blend.Positions[2] = 0.250f;
      blend.Positions[3] = 0.375f;
      blend.Positions[4] = 0.500f;
      blend.Positions[5] = 0.625f;
      blend.Positions[6] = 0.750f;
      blend.Positions[7] = 0.875f;
      blend.Positions[8] = 1.000f;
      blend.Factors[0] = 0.50f;
      blend.Factors[1] = 0.45f;
      blend.Factors[2] = 0.32f;
      blend.Factors[3] = 0.2f;
      blend.Factors[4] = 0.09f;
      blend.Factors[5] = 0f;
      blend.Factors[6] = 0f;
      blend.Factors[7] = 0.09f;
      blend.Factors[8] = 0.05f;

      using (LinearGradientBrush brushbackground = new LinearGradientBrush(
        rect, color, Color.White, LinearGradientMode.Vertical))
      {
        brushbackground.Blend = blend;
        g.FillRectangle(brushbackground, rect);
      }

      // The corner decoration has a fixed size of 470 by 165, anchored at the top-left, whatever
      // the size of rect.
      Rectangle rectangleCorner = new Rectangle(rect.X, rect.Y, 470, 165);
      Point point1 = new Point(
        rect.X,
        rect.Y + rectangleCorner.Height);
      Point point2 = new Point(
        rect.X + 160,
        rect.Y + 70);
      Point point3 = new Point(
        rect.X + rectangleCorner.Width,
        rect.Y);
      Point point4 = new Point(
        rect.X,
        rect.Y + rectangleCorner.Height - 30);
      Point point6 = new Point(
        rect.X + rectangleCorner.Width + 10,
        rect.Y);

      // A curved band. The outer Bézier runs from (X, Y + 165) to (X + 470, Y) and the inner one
      // from (X + 480, Y) back to (X, Y + 135), both pulled toward (X + 160, Y + 70).
      GraphicsPath pathLeftUp = new GraphicsPath();
      pathLeftUp.AddBezier(point1, point2, point2, point3);
      pathLeftUp.AddLine(point3, point6);
      pathLeftUp.AddBezier(point6, point2, point2, point4);
      pathLeftUp.AddLine(point4, point1);

      Color colorLine_ = ControlPaint.Light(color, 0.90f);
      Color colorLine_2 = ControlPaint.LightLight(color);
      // The region between the top-left corner and the inner curve, filled with the horizontal
      // corner gradient.
      GraphicsPath pathLeftUpLine = new GraphicsPath();
      pathLeftUpLine.AddLine(new Point(rect.X, rect.Y), point3);
      pathLeftUpLine.AddBezier(point6, point2, point2, point4);
      pathLeftUpLine.AddLine(point4, new Point(rect.X, rect.Y));

      using (Brush brushleft = new LinearGradientBrush(
          rectangleCorner, colorCornerBegin, colorCornerEnd, LinearGradientMode.Horizontal))
      {
        using (Pen penLineColor = new Pen(colorLine_2, 1f))
        {
          using (Brush brushOut = new SolidBrush(colorLine))
          {
            // The corner gradient is filled first and the band in colorLine on top of it. The band
            // outline and the outer curve in the lightened colour come last.
            g.FillPath(brushleft, pathLeftUpLine);
            g.FillPath(brushOut, pathLeftUp);
            g.DrawPath(penLineColor, pathLeftUp);
            g.DrawBezier(penLineColor, point1, point2, point2, point3);
          }
        }
      }

      g.SmoothingMode = smooth;

    }

		#endregion

		#region RibbonButton Painting

		/// <summary>
		/// Draw RibbonButton with specified state.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="state">State.</param>
		/// <param name="RoundFactor">Factor to Use to round borders.</param>
		public void DrawRibbonButton(System.Drawing.Graphics g, Rectangle rect, RibbonButtonState state, int RoundFactor)
		{
			Color colorUpBegin = Color.Transparent;
			Color colorUpEnd = Color.Transparent;
			Color colorDownBegin = Color.Transparent;
			Color colorDownEnd = Color.Transparent;
			Color colorBorderOut = Color.Transparent;
			Color colorBorderIn = Color.Transparent;
			// Any state not listed leaves every colour Transparent, so under the default
			// compositing mode the button shows nothing.
			switch (state)
			{
				case RibbonButtonState.Normal:
					colorUpBegin = Color.FromArgb(232, 241, 252);
					colorUpEnd = Color.FromArgb(233, 241, 252);
					colorDownBegin = Color.FromArgb(210, 225, 244);
					colorDownEnd = Color.FromArgb(235, 243, 253);
					colorBorderOut = Color.FromArgb(119, 147, 185);
					colorBorderIn = Color.White;
					break;
				case RibbonButtonState.Hover:
					colorUpBegin = Color.FromArgb(255, 253, 235);
					colorUpEnd = Color.FromArgb(255, 235, 182);
					colorDownBegin = Color.FromArgb(255, 214, 56);
					colorDownEnd = Color.FromArgb(255, 232, 167);
					colorBorderOut = Color.FromArgb(191, 167, 121);
					colorBorderIn = Color.White;
					break;
				case RibbonButtonState.Pressed:
					colorUpBegin = Color.FromArgb(244, 185, 127);
					colorUpEnd = Color.FromArgb(255, 175, 71);
					colorDownBegin = Color.FromArgb(255, 151, 8);
					colorDownEnd = Color.FromArgb(255, 196, 68);
					colorBorderOut = Color.FromArgb(147, 125, 90);
					colorBorderIn = Color.FromArgb(241, 167, 74);
					break;
				case RibbonButtonState.Focus:
					colorUpBegin = Color.FromArgb(220, 252, 255);
					colorUpEnd = Color.FromArgb(125, 195, 236);
					colorDownBegin = Color.FromArgb(93, 174, 221);
					colorDownEnd = Color.FromArgb(177, 252, 255);
					colorBorderOut = Color.FromArgb(121, 157, 182);
					colorBorderIn = Color.White;
					break;
			}

			DrawRibbonButton(g, rect, colorUpBegin, colorUpEnd, colorDownBegin, colorDownEnd, colorBorderOut, colorBorderIn, RoundFactor);
		}

		/// <summary>
		/// Draw RibbonButton with specified colors.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="RoundFactor">Factor to Use to round borders.</param>
		public void DrawRibbonButton(System.Drawing.Graphics g, Rectangle rect,
			Color colorUpBegin, Color colorUpEnd,
			Color colorDownBegin, Color colorDownEnd,
			Color colorBorderOut, Color colorBorderIn, int RoundFactor)
		{
			// The smoothing mode is saved here and put back at the end, so the caller's setting
			// survives.
			SmoothingMode smooth = g.SmoothingMode;
			g.SmoothingMode = SmoothingMode.AntiAlias;

			Rectangle rectUp = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height / 2);
			using (LinearGradientBrush brushup = new LinearGradientBrush(
				rectUp, colorUpBegin, colorUpEnd, 90))
			{
				using (LinearGradientBrush brushdown = new LinearGradientBrush(
					rectUp, colorDownBegin, colorDownEnd, -90))
				{

					brushdown.WrapMode = WrapMode.TileFlipXY;
					brushup.WrapMode = WrapMode.TileFlipXY;

					// One row taller than half, so the top fill meets the lower fill without a
					// gap. Only the top corners are rounded.
					Rectangle rectUp2 = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height / 2 + 1);
					
					//Rounded
					g.FillPath(brushup, GetRoundedBorderPath(rectUp2, RoundFactor, RoundFactor, 0, 0));

					GraphicsPath pathMiddle = new GraphicsPath();
					// The gradient rectangle is 10 pixels wider on each side, starts at the middle
					// and has the full button height. Its centre, where CenterColor sits, is
					// therefore the bottom middle of the button. Example: a 40 by 22 button at (0,
					// 0) gives (-10, 11, 60, 22) with centre (20, 22).
					Rectangle rectMiddle = new Rectangle(rect.X - 10, rect.Y + (rect.Height / 2), rect.Width + 20, rect.Height);
					Rectangle rectMiddle2 = new Rectangle(rect.X, rect.Y + (rect.Height / 2), (rect.Width), rect.Height / 2 + 1);

					//Rectangle
					pathMiddle.AddRectangle(rectMiddle);

					//Create a Brush
					using (PathGradientBrush brushMiddle = new PathGradientBrush(pathMiddle))
					{
						// Surround colours follow the rectangle's points in the order top-left,
						// top-right, bottom-right, bottom-left. The top corners take
						// colorDownBegin and the bottom corners the lightened colorDownEnd.
						// Widening the rectangle keeps those corners outside the visible fill.
						brushMiddle.SurroundColors = new Color[] { 
          							colorDownBegin , colorDownBegin ,
          							ControlPaint.Light(colorDownEnd),
          							ControlPaint.Light(colorDownEnd) };
						brushMiddle.CenterColor = ControlPaint.Light(colorDownEnd);

						//Whole Thing
						g.FillPath(brushMiddle, GetRoundedBorderPath(rectMiddle2, 0, 0, RoundFactor, RoundFactor));
						pathMiddle.Dispose();
					}
				}
			}

			// The inner border is drawn first and the outer border last, on the full rectangle.
			// Both use RoundFactor as the corner box size.
			Rectangle r2 = new Rectangle(rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2);

			DrawBorder(g, r2, colorBorderIn, RoundFactor);
			DrawBorder(g, rect, colorBorderOut, RoundFactor);

			g.SmoothingMode = smooth;
		}


		#endregion

		#region RibbonButtonList (Gallery) Painting

		/// <summary>
		/// Draw the color selection of qualquer gallery color
		/// /// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="state">The selection state.</param>
		public void DrawGallerySelection(Graphics g, Rectangle rect, GallerySelectionSate state)
		{
			Color colorUpBegin = Color.Transparent;
			Color colorUpEnd = Color.Transparent;
			Color colorDownBegin = Color.Transparent;
			Color colorDownEnd = Color.Transparent;
			Color colorBorderOut = Color.Transparent;
			Color colorBorderIn = Color.Transparent;
			// Any state not listed leaves all colours Transparent, so under the default
			// compositing mode nothing visible is filled or outlined.
			switch (state)
			{
				case GallerySelectionSate.Hover:
					colorUpBegin = Color.FromArgb(255, 253, 235);
					colorUpEnd = Color.FromArgb(255, 235, 182);
					colorDownBegin = Color.FromArgb(255, 214, 56);
					colorDownEnd = Color.FromArgb(255, 232, 167);
					colorBorderOut = Color.FromArgb(191, 167, 121);
					colorBorderIn = Color.White;
					break;
				case GallerySelectionSate.Pressed:
					colorUpBegin = Color.FromArgb(244, 179, 120);
					colorUpEnd = Color.FromArgb(237, 135, 67);
					colorDownBegin = Color.FromArgb(228, 96, 17);
					colorDownEnd = Color.FromArgb(254, 158, 71);
					colorBorderOut = Color.FromArgb(123, 102, 69);
					colorBorderIn = Color.FromArgb(253, 170, 6);
					break;
				case GallerySelectionSate.Selected:
					colorUpBegin = Color.FromArgb(248, 219, 183);
					colorUpEnd = Color.FromArgb(254, 210, 143);
					colorDownBegin = Color.FromArgb(254, 193, 87);
					colorDownEnd = Color.FromArgb(254, 233, 153);
					colorBorderOut = Color.FromArgb(167, 142, 102);
					colorBorderIn = Color.FromArgb(250, 185, 53);
					break;
				case GallerySelectionSate.SelectedHover:
					colorUpBegin = Color.FromArgb(244, 182, 100);
					colorUpEnd = Color.FromArgb(252, 179, 96);
					colorDownBegin = Color.FromArgb(242, 133, 43);
					colorDownEnd = Color.FromArgb(253, 181, 16);
					colorBorderOut = Color.FromArgb(158, 130, 85);
					colorBorderIn = Color.FromArgb(251, 204, 124);
					break;
			}
			DrawGallerySelection(g, rect, state, colorUpBegin, colorUpEnd, colorDownBegin, colorDownEnd, colorBorderOut, colorBorderIn);
		}

		/// <summary>
		/// Draw the color selection of qualquer gallery color
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="state">The selection state.</param>
		public void DrawGallerySelection(Graphics g, Rectangle rect, GallerySelectionSate state,
			Color colorUpBegin, Color colorUpEnd,
			Color colorDownBegin, Color colorDownEnd,
			Color colorBorderOut, Color colorBorderIn)
		{
			// The upper band is half the height plus one row. Both brushes are laid out over it,
			// and TileFlipXY mirrors the gradient across the lower fill, which lies outside the
			// band.
			Rectangle rectUp = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height / 2 + 1);
			using (LinearGradientBrush brushup = new LinearGradientBrush(
				rectUp, colorUpBegin, colorUpEnd, 90))
			{
				using (LinearGradientBrush brushdown = new LinearGradientBrush(
					rectUp, colorDownBegin, colorDownEnd, -90))
				{

					brushdown.WrapMode = WrapMode.TileFlipXY;
					brushup.WrapMode = WrapMode.TileFlipXY;
					//Fill Colors

					if (state != GallerySelectionSate.Pressed)
					{
						// The lower band is painted first and the upper band after it, so the
						// upper band wins where they meet. In Pressed the upper band is 3 rows
						// taller and the lower band 4 rows longer.
						g.FillRectangle(brushdown,
							rect.X + 1, rect.Y + 1 + rect.Height / 2, rect.Width - 2, rect.Height / 2 - 1);
						g.FillRectangle(brushup,
							rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height / 2);
					}
					else
					{
						g.FillRectangle(brushdown,
							rect.X + 1, rect.Y + 1 + rect.Height / 2, rect.Width - 2, rect.Height / 2 - 1 + 4);
						g.FillRectangle(brushup,
							rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height / 2 + 3);
					}

				}
			}
			//Borda
			Rectangle r1 = new Rectangle(rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2);

			// The inner border is a plain rectangle inset by one pixel; the outer border uses
			// corner boxes of 3.
			DrawBorder(g, r1, colorBorderIn);
			DrawBorder(g, rect, colorBorderOut, 3);
		}
		

		/// <summary>
		/// Draw Button of Up Down Gallery
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="state">The button state.</param>
		/// <param name="element">The button to draw.</param>
		public void DrawGalleryButton(Graphics g, Rectangle rect, GalleryUpDownState state, GalleryUpDownElement element)
		{
			Color colorUpBegin = Color.Transparent;
			Color colorUpEnd = Color.Transparent;
			Color colorDownBegin = Color.Transparent;
			Color colorDownEnd = Color.Transparent;
			Color colorBorderOut = Color.Transparent;
			Color colorUpRightPixel = Color.Transparent;
			Color colorUpLine = Color.Transparent;
			Color colorDownLine = Color.Transparent;
			Color colorRightUp = Color.Transparent;
			Color colorLeftBottom = Color.Transparent;
			// Normal takes its colours from the color table; Hover, Pressed and Disabled use fixed
			// values. Any other state leaves every colour Transparent.
			switch (state)
			{
				case GalleryUpDownState.Normal:
					colorUpBegin = this.Colors.GalleryColorUpFirst;
					colorUpEnd = this.Colors.GalleryColorUpSecond;
					colorDownBegin = this.Colors.GalleryColorDownFirst;
					colorDownEnd = this.Colors.GalleryColorDownSecond;
					colorBorderOut = this.Colors.GalleryColorBorderOut;
					colorUpRightPixel = this.Colors.GalleryColorUpRightPixel;
					colorUpLine = this.Colors.GalleryColorUpLine;
					colorDownLine = this.Colors.GalleryColorDownLine;
					colorRightUp = this.Colors.GalleryColorRightUp;
					colorLeftBottom = this.Colors.GalleryColorLeftBottom;
					break;
				case GalleryUpDownState.Hover:
					colorUpBegin = Color.FromArgb(253, 252, 233);
					colorUpEnd = Color.FromArgb(255, 240, 184);
					colorDownBegin = Color.FromArgb(255, 217, 80);
					colorDownEnd = Color.FromArgb(255, 232, 157);
					colorBorderOut = Color.FromArgb(193, 171, 124);
					colorUpRightPixel = Color.FromArgb(223, 233, 159);
					colorUpLine = Color.FromArgb(255, 255, 251);
					colorDownLine = Color.FromArgb(250, 251, 215);
					colorRightUp = Color.FromArgb(253, 254, 249);
					colorLeftBottom = Color.FromArgb(255, 246, 188);
					break;
				case GalleryUpDownState.Pressed:
					colorUpBegin = Color.FromArgb(247, 181, 120);
					colorUpEnd = Color.FromArgb(238, 130, 53);
					colorDownBegin = Color.FromArgb(236, 104, 10);
					colorDownEnd = Color.FromArgb(254, 162, 79);
					colorBorderOut = Color.FromArgb(123, 102, 69);
					colorUpRightPixel = Color.FromArgb(175, 131, 92);
					colorUpLine = Color.FromArgb(178, 133, 92);
					colorDownLine = Color.FromArgb(255, 174, 3);
					colorRightUp = Color.FromArgb(253, 170, 6);
					colorLeftBottom = Color.FromArgb(218, 158, 113);
					break;
				case GalleryUpDownState.Disabled:
					colorUpBegin = Color.FromArgb(240, 243, 246);
					colorUpEnd = Color.FromArgb(234, 237, 241);
					colorDownBegin = Color.FromArgb(224, 228, 232);
					colorDownEnd = Color.FromArgb(232, 235, 239);
					colorBorderOut = Color.FromArgb(197, 209, 222);
					colorUpRightPixel = Color.FromArgb(209, 213, 219);
					colorUpLine = Color.FromArgb(232, 234, 237);
					colorDownLine = Color.FromArgb(241, 243, 245);
					colorRightUp = Color.FromArgb(230, 233, 236);
					colorLeftBottom = Color.FromArgb(239, 241, 244);
					break;
			}
			DrawGalleryButton(g, rect, state, element, colorUpBegin, colorUpEnd, colorDownBegin, colorDownEnd, colorBorderOut, colorUpRightPixel, colorUpLine, colorDownLine, colorRightUp, colorLeftBottom);
		}

		/// <summary>
		/// Draw Button of Up Down Gallery
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="state">The button state.</param>
		/// <param name="element">The button to draw.</param>
		public void DrawGalleryButton(Graphics g, Rectangle rect, GalleryUpDownState state, GalleryUpDownElement element,
			Color colorUpBegin, Color colorUpEnd,
			Color colorDownBegin, Color colorDownEnd,
			Color colorBorderOut, Color colorUpRightPixel,
			Color colorUpLine, Color colorDownLine,
			Color colorRightUp, Color colorLeftBottom)
		{
			// Layers are painted back to front: the diagonal base fill, the two half bands, the
			// highlight lines, the border, the corner pixel and then the arrow. Each layer covers
			// part of the ones before it.
			Rectangle rectMainFill = new Rectangle(rect.X + 1, rect.Y + 1, rect.Width - 1, rect.Height - 1);
			LinearGradientBrush brushRightUp = new LinearGradientBrush(
				rectMainFill, colorRightUp, colorLeftBottom, LinearGradientMode.BackwardDiagonal);
			g.FillRectangle(brushRightUp, rectMainFill);
			brushRightUp.Dispose();
			// Both band brushes are laid out over the upper band only. TileFlipXY makes the lower
			// fill, which lies outside that band, get mirrored repeats of the gradient instead of
			// plain ones.
			Rectangle rectUp = new Rectangle(
				rect.X + 2, rect.Y + 2, rect.Width - 2, rect.Height / 2);

			using (LinearGradientBrush brushup = new LinearGradientBrush(
				rectUp, colorUpBegin, colorUpEnd, 90))
			{
				using (LinearGradientBrush brushdown = new LinearGradientBrush(
					rectUp, colorDownBegin, colorDownEnd, -90))
				{

					brushdown.WrapMode = WrapMode.TileFlipXY;
					brushup.WrapMode = WrapMode.TileFlipXY;

					//Fill Colors
					g.FillRectangle(brushdown,
						rect.X + 2, rect.Y + 2 + rect.Height / 2, rect.Width - 3, rect.Height / 2 - 1);
					g.FillRectangle(brushup,
						rect.X + 2, rect.Y + 2, rect.Width - 3, rect.Height / 2);
				}
			}

			//Lines
			using (Pen penup = new Pen(colorUpLine))
			{
				using (Pen pendown = new Pen(colorDownLine))
				{
					Point p1 = new Point(rect.X, rect.Y + 1);
					Point p2 = new Point(rect.Right, rect.Y + 1);
					g.DrawLine(penup, p1, p2);

					Point p3 = new Point(rect.X, rect.Bottom - 1);
					Point p4 = new Point(rect.Right, rect.Bottom - 1);
					g.DrawLine(pendown, p3, p4);
				}
			}


			//Borda
			using (Pen penBorderOut = new Pen(colorBorderOut))
			{
				using (GraphicsPath gp = new GraphicsPath())
				{
					Point point1 = Point.Empty;
					Point point2 = Point.Empty;
					Point point3 = Point.Empty;
					Point point4 = Point.Empty;
					Point point5 = Point.Empty;
					Point point6 = Point.Empty;
					switch (element)
					{
						// The Up outline steps in one pixel at the top-right corner and leaves
						// (Right, Y) outside. Expanded does the same at the bottom-right, and Down
						// is a plain rectangle.
						case GalleryUpDownElement.Up:
							point1 = rect.Location;
							point2 = new Point(rect.Right - 1, rect.Y);
							point3 = new Point(rect.Right - 1, rect.Y + 1);
							point4 = new Point(rect.Right, rect.Y + 1);
							point5 = new Point(rect.Right, rect.Bottom);
							point6 = new Point(rect.X, rect.Bottom);
							gp.AddPolygon(new Point[] { point1, point2, point3, point4, point5, point6 });
							g.DrawPath(penBorderOut, gp);
							break;
						case GalleryUpDownElement.Down:
							g.DrawRectangle(penBorderOut, rect);
							break;
						case GalleryUpDownElement.Expanded:
							point1 = rect.Location;
							point2 = new Point(rect.Right, rect.Y);
							point3 = new Point(rect.Right, rect.Bottom - 1);
							point4 = new Point(rect.Right - 1, rect.Bottom - 1);
							point5 = new Point(rect.Right - 1, rect.Bottom);
							point6 = new Point(rect.X, rect.Bottom);
							gp.AddPolygon(new Point[] { point1, point2, point3, point4, point5, point6 });
							g.DrawPath(penBorderOut, gp);
							break;
					}
				}
			}

			//Corner Right Up
			using (Brush brushRightUpPixel = new SolidBrush(colorUpRightPixel))
			{
				Point pointRightUp = Point.Empty;
				switch (element)
				{
					case GalleryUpDownElement.Up:
						// Fills the pixel just inside the Up button's stepped corner.
						pointRightUp = new Point(rect.Right - 1, rect.Y + 1);
						g.FillRectangle(brushRightUpPixel, new Rectangle(pointRightUp, new Size(1, 1)));
						break;
					case GalleryUpDownElement.Down:
						break;
					case GalleryUpDownElement.Expanded:
						break;
				}
				brushRightUpPixel.Dispose();

				//Arrow
				Rectangle rectTriangle = new Rectangle(
					rect.X + rect.Width / 2 - 2, rect.Y + rect.Height / 2, 5, 3);
				// rectTriangle is 5 by 3 and centred on the button. A 15 by 20 button at (0, 0)
				// gives (5, 10, 5, 3).
				DrawGalleryButtonArrow(g, rectTriangle, state, element);
			}
		}

		/// <summary>
		/// Draw Up Button
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="state">The button state.</param>
		public void DrawGalleryUpButton(Graphics g, Rectangle rect, GalleryUpDownState state)
		{
			DrawGalleryButton(g, rect, state, GalleryUpDownElement.Up);
		}

		/// <summary>
		/// Draw Down Button
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="state">The button state.</param>
		public void DrawGalleryDownButton(Graphics g, Rectangle rect, GalleryUpDownState state)
		{
			DrawGalleryButton(g, rect, state, GalleryUpDownElement.Down);
		}

		/// <summary>
		/// Draw Expanded Button
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="state">The button state.</param>
		public void DrawGalleryExpandedButton(Graphics g, Rectangle rect, GalleryUpDownState state)
		{
			DrawGalleryButton(g, rect, state, GalleryUpDownElement.Expanded);
		}

		private void DrawGalleryButtonArrow(Graphics g, Rectangle rect, GalleryUpDownState state, GalleryUpDownElement element)
		{
			Color c1 = Color.Empty;
			Color c2 = Color.Empty;
			switch (state)
			{
				case GalleryUpDownState.Normal:
					c1 = this.Colors.GalleryColorArrowMain;
					c2 = this.Colors.GalleryColorArrowShadow;
					break;
				case GalleryUpDownState.Hover:
					c1 = this.Colors.GalleryColorArrowMain;
					c2 = this.Colors.GalleryColorArrowShadow;
					break;
				case GalleryUpDownState.Pressed:
					c1 = this.Colors.GalleryColorArrowMain;
					c2 = this.Colors.GalleryColorArrowShadow;
					break;
				case GalleryUpDownState.Disabled:
					// Disabled uses Color.Empty for the shadow. That colour has alpha 0, so the
					// shadow and the lower line of the expanded bar draw nothing visible.
					c1 = Color.FromArgb(183, 183, 183);
					c2 = Color.Empty;
					break;
			}

			//Shadow
			Rectangle rectShadow = rect;
			// The shadow copy is drawn first, one pixel toward the tip, and the main arrow is
			// drawn over it. Only the tip-side edge of the shadow stays visible.
			switch (element)
			{
				case GalleryUpDownElement.Up:
					rectShadow.Y -= 1;
					DrawArrow(g, rectShadow, c2, c2, ArrowDirection.Up);
					DrawArrow(g, rect, c1, c1, ArrowDirection.Up);
					break;
				case GalleryUpDownElement.Down:
				case GalleryUpDownElement.Expanded:
					rectShadow.Y += 1;
					DrawArrow(g, rectShadow, c2, c2, ArrowDirection.Down);
					DrawArrow(g, rect, c1, c1, ArrowDirection.Down);
					break;
			}

			//Symbol Expanded
			if (element == GalleryUpDownElement.Expanded)
			{
				using (Pen p = new Pen(c1))
				{
					using (Pen p2 = new Pen(c2))
					{
						// The expanded symbol is a bar 3 rows above the arrow box, with its shadow
						// line on the row directly below it.
						g.DrawLine(p, new Point(rect.X, rect.Y - 3), new Point(rect.Right - 1, rect.Y - 3));
						g.DrawLine(p2, new Point(rect.X, rect.Y - 2), new Point(rect.Right - 1, rect.Y - 2));
					}
				}
			}
		}

		#endregion

		#region RibbonStrip Painting

		/// <summary>
		/// Draw Ribbon Strip Background
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		public void DrawRibbonTabBackground(Graphics g, Rectangle rect)
		{
			// All three colours come from the current color table; the upper gradient always
			// starts at white.
			DrawRibbonTabBackground(g, rect,
				Colors.TabBackgroundUpColorEnd,
				Colors.TabBackgroundDownColorBegin,
				Colors.TabBackgroundDownColorEnd);
		}

		/// <summary>
		/// Draw Ribbon Strip Background
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		public void DrawRibbonTabBackground(Graphics g, Rectangle rect,
			Color colorUpEnd, Color colorDownBegin, Color colorDownEnd)
		{
			SmoothingMode smooth = g.SmoothingMode;
			g.SmoothingMode = SmoothingMode.HighQuality;
			g.InterpolationMode = InterpolationMode.HighQualityBicubic;

			// Factors rise from 0 to 0.99, so the lower fill starts at colorDownBegin and only
			// comes close to colorDownEnd at the bottom.
			Blend blend = new Blend(9);
			blend.Positions[0] = 0.000f;
			blend.Positions[1] = 0.125f;
			blend.Positions[2] = 0.250f;
			blend.Positions[3] = 0.375f;
			blend.Positions[4] = 0.500f;
			blend.Positions[5] = 0.625f;
			blend.Positions[6] = 0.750f;
			blend.Positions[7] = 0.875f;
			blend.Positions[8] = 1.000f;
			blend.Factors[0] = 0f;
			blend.Factors[1] = 0.150f;
			blend.Factors[2] = 0.20f;
			blend.Factors[3] = 0.25f;
			blend.Factors[4] = 0.40f;
			blend.Factors[5] = 0.60f;
			blend.Factors[6] = 0.70f;
			blend.Factors[7] = 0.80f;
			blend.Factors[8] = 0.99f;

			// rectUp begins 20 rows above rect and is 38 rows tall. Only its lower 18 rows fall
			// inside rect, so at rect.Y the white-to-colorUpEnd gradient is already just past its
			// middle.
			Rectangle rectUp = rect;
			rectUp.Y -= 20;
			rectUp.Height = 38;


			// rectDown starts at rect.Y + 17, one row over the end of rectUp, and is rect.Height -
			// 18 tall, so it ends at rect.Bottom - 1. rect.Height must exceed 18 for this brush to
			// be created. Example: a height of 30 gives rows Y + 17 to Y + 28.
			Rectangle rectDown = new Rectangle(rect.X, rect.Y + rectUp.Height - 1 - 20, rect.Width, rect.Height - rectUp.Height + 20);

			LinearGradientBrush brushup = new LinearGradientBrush(
				rectUp, Color.White, colorUpEnd, LinearGradientMode.Vertical);

			LinearGradientBrush brushdown = new LinearGradientBrush(
				rectDown, colorDownBegin, colorDownEnd, LinearGradientMode.Vertical);
			brushdown.Blend = blend;

			brushup.GammaCorrection = true;
			brushdown.GammaCorrection = true;

			g.FillRectangle(brushup, rectUp);
			g.FillRectangle(brushdown, rectDown);

			brushup.Dispose();
			brushdown.Dispose();
			g.SmoothingMode = smooth;

		}

		#endregion

		#region RibbonStrip Caption Painting

		/// <summary>
		/// Draw Ribbon Strip Caption.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="state">The caption state.</param>
		public void DrawRibbonCaption(
			System.Drawing.Graphics g, Rectangle rect, RibbonTabCaptionState state)
		{
			Color colorHoverFirst = Color.Empty;
			Color colorHoverSecond = Color.Empty;
			Color colorBorderOut = Color.Empty;
			Color colorBorderIn = Color.Empty;

			// Only Hover, Pressed and PressedHover set colours; every other state draws nothing.
			switch (state)
			{
				case RibbonTabCaptionState.Hover:
					colorHoverFirst = Colors.TabCaptionHoverColorFirst;
					colorHoverSecond = Colors.TabCaptionHoverColorSecond;
					colorBorderOut = Colors.TabCaptionHoverColorBorderOut;
					colorBorderIn = Colors.TabCaptionHoverColorBorderIn;
					break;
				case RibbonTabCaptionState.Pressed:
				case RibbonTabCaptionState.PressedHover:
					colorHoverFirst = Colors.TabCaptionPressedColorFirst;
					colorHoverSecond = Colors.TabCaptionPressedColorSecond;
					colorBorderOut = Colors.TabCaptionPressedColorBorderOut;
					colorBorderIn = Colors.TabCaptionPressedColorBorderIn;
					break;
			}

			if (state == RibbonTabCaptionState.Hover)
			{
				// The outer outline is inset 2 pixels, has 2-pixel diagonal cuts at the top
				// corners and is open down to rect.Bottom. The inner outline below is inset 3.
				Point point1 = new Point(
				rect.X + 2,
				 rect.Bottom);
				Point point2 = new Point(
				 rect.X + 2,
				   rect.Y + 4);
				Point point3 = new Point(
				 rect.X + 4,
					rect.Y + 2);
				Point point4 = new Point(
				 rect.Right - 4,
					  rect.Y + 2);
				Point point5 = new Point(
				 rect.Right - 2,
				   rect.Y + 4);
				Point point6 = new Point(
				 rect.Right - 2,
				  rect.Bottom);
				GraphicsPath gp = new GraphicsPath();
				gp.AddPolygon(new Point[]{
							  point1,point2,
							  point3,point4,
							  point5,point6});
				Point p1 = new Point(
							 rect.X + 3,
								rect.Bottom);
				Point p2 = new Point(
				 rect.X + 3,
				   rect.Y + 4);
				Point p3 = new Point(
				 rect.X + 4,
					rect.Y + 3);
				Point p4 = new Point(
				 rect.Right - 4,
					  rect.Y + 3);
				Point p5 = new Point(
				 rect.Right - 3,
				   rect.Y + 4);
				Point p6 = new Point(
				 rect.Right - 3,
				  rect.Bottom);
				GraphicsPath gp2 = new GraphicsPath();
				gp2.AddPolygon(new Point[]{
							  p1,p2,
							  p3,p4,
							  p5,p6});
				using (PathGradientBrush brush = new PathGradientBrush(gp2))
				{
					// Surround colours follow the six points in order: the two bottom points take
					// colorHoverSecond and the top points colorHoverFirst.
					brush.SurroundColors = new Color[] {
					colorHoverSecond,
					colorHoverFirst,
					colorHoverFirst,
					colorHoverFirst,
					colorHoverFirst,
					colorHoverSecond
				};
					brush.CenterColor = colorHoverFirst;
					using (Pen PenBorderIn = new Pen(colorBorderIn))
					{
						g.FillPath(brush, gp2);
						g.DrawPath(PenBorderIn, gp2);
						gp2.Dispose();
					}
					using (Pen penBorderOut = new Pen(colorBorderOut))
					{
						g.DrawPath(penBorderOut, gp);
					}
				}
				gp.Dispose();
				gp2.Dispose();
			}
			else if (state == RibbonTabCaptionState.Pressed || state == RibbonTabCaptionState.PressedHover)
			{
				// Over its last 2 rows the pressed outline flares out to rect.X and rect.Right, so
				// the tab runs into the strip below. The inner outline p1 to p8 has the same shape
				// one pixel further in.
				Point point1 = new Point(
				rect.X,
				rect.Bottom);
				Point point2 = new Point(
				rect.X + 2,
				rect.Bottom - 2);
				Point point3 = new Point(
				rect.X + 2,
				rect.Y + 4);
				Point point4 = new Point(
				rect.X + 4,
				rect.Y + 2);
				Point point5 = new Point(
				rect.Right - 4,
				rect.Y + 2);
				Point point6 = new Point(
				rect.Right - 2,
				rect.Y + 4);
				Point point7 = new Point(
				rect.Right - 2,
				rect.Bottom - 2);
				Point point8 = new Point(
				rect.Right,
				rect.Bottom);

				GraphicsPath gp = new GraphicsPath();
				gp.AddPolygon(new Point[]{
							  point1,point2,
							  point3,point4,
							  point5,point6,
							  point7,point8});

				Point p1 = new Point(
				rect.X + 1,
				rect.Bottom);
				Point p2 = new Point(
				rect.X + 3,
				rect.Bottom - 2);
				Point p3 = new Point(
				rect.X + 3,
				rect.Y + 4);
				Point p4 = new Point(
				rect.X + 5,
				rect.Y + 2);
				Point p5 = new Point(
				rect.Right - 5,
				rect.Y + 2);
				Point p6 = new Point(
				rect.Right - 3,
				rect.Y + 4);
				Point p7 = new Point(
				rect.Right - 3,
				rect.Bottom - 2);
				Point p8 = new Point(
				rect.Right - 1,
				rect.Bottom);

				GraphicsPath gp2 = new GraphicsPath();
				gp2.AddPolygon(new Point[]{
							  p1,p2,
							  p3,p4,
							  p5,p6,
							  p7,p8});

				using (LinearGradientBrush brush = new LinearGradientBrush(rect,
					colorHoverFirst, colorHoverSecond, LinearGradientMode.Vertical))
				{
					g.FillPath(brush, gp);
				}
				using (Pen penOut = new Pen(colorBorderOut))
				{
					using (Pen penIn = new Pen(colorBorderIn))
					{
						//Pressed Hover
						if (state == RibbonTabCaptionState.PressedHover)
						{
							// PressedHover outlines the inner shape in the outer colour and the
							// outer shape in a fixed middle tone, then adds highlight rows at Y +
							// 3 and Y + 4. Plain Pressed uses colorBorderIn inside and
							// colorBorderOut outside.
							g.DrawPath(penOut, gp2);
							//middle
							using (Pen penIn2 = new Pen(Color.FromArgb(220, 186, 128)))
							{
								g.DrawPath(penIn2, gp);
							}

							using (Pen penUpLight = new Pen(Color.FromArgb(249, 235, 197)))
							{
								Point p1b = new Point(rect.X + 5, rect.Y + 3);
								Point p2b = new Point(rect.Right - 5, rect.Y + 3);
								g.DrawLine(penUpLight, p1b, p2b);
							}
							using (Pen penUpLight = new Pen(Color.FromArgb(250, 237, 198)))
							{
								Point p1b = new Point(rect.X + 4, rect.Y + 4);
								Point p2b = new Point(rect.Right - 4, rect.Y + 4);
								g.DrawLine(penUpLight, p1b, p2b);
							}
						}
						//Pressed
						else
						{
							g.DrawPath(penIn, gp2);
							g.DrawPath(penOut, gp);
						}
					}
				}
				gp.Dispose();
				gp2.Dispose();
			}
		}

		#endregion

		#region ScrollBar Painting

		/// <summary>
		/// Draw ScrollBar Background.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="direction">The scrollbar direction.</param>
		public void DrawScrollbarBackground(System.Drawing.Graphics g, Rectangle rect, ScrollbarDirection direction)
		{
			DrawScrollbarBackground(g, rect, Colors.ScrollbarBackgroundColor, direction);
		}

		/// <summary>
		/// Draw ScrollBar Background.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="color">The background color.</param>
		/// <param name="direction">The scrollbar direction.</param>
		public void DrawScrollbarBackground(System.Drawing.Graphics g, Rectangle rect, Color color, ScrollbarDirection direction)
		{
			// A zero width or height would make the gradient brush constructor throw, so such
			// rectangles are skipped.
			if (rect.Width == 0 || rect.Height == 0)
				return;

			// Only the first eighth blends, from half white at the edge to full colour. From 12.5%
			// onward the fill is pure colour.
			Blend blend = new Blend(9);
			blend.Positions[0] = 0.000f;
			blend.Positions[1] = 0.125f;
			blend.Positions[2] = 0.250f;
			blend.Positions[3] = 0.375f;
			blend.Positions[4] = 0.500f;
			blend.Positions[5] = 0.625f;
			blend.Positions[6] = 0.750f;
			blend.Positions[7] = 0.875f;
			blend.Positions[8] = 1.000f;
			blend.Factors[0] = 0.50f;
			blend.Factors[1] = 1f;
			blend.Factors[2] = 1f;
			blend.Factors[3] = 1f;
			blend.Factors[4] = 1f;
			blend.Factors[5] = 1f;
			blend.Factors[6] = 1f;
			blend.Factors[7] = 1f;
			blend.Factors[8] = 1f;

			LinearGradientBrush brushbackground = null;
			switch (direction)
			{
				case ScrollbarDirection.Horizontal:
					// The gradient runs across the bar: top to bottom for a horizontal bar, left
					// to right for a vertical one.
					brushbackground = new LinearGradientBrush(
					rect, Color.White, color, LinearGradientMode.Vertical);
					break;
				case ScrollbarDirection.Vertical:
					brushbackground = new LinearGradientBrush(
					rect, Color.White, color, LinearGradientMode.Horizontal);
					break;
			}
			brushbackground.Blend = blend;
			// One pixel wider and taller than rect, so the fill reaches the column and row at
			// Right and Bottom where the border lines below are drawn.
			g.FillRectangle(brushbackground, new Rectangle(rect.X, rect.Y, rect.Width +1, rect.Height +1));

			// Outer lines go on the two long edges, at X and Right or at Y and Bottom. The inner
			// lines sit one pixel inside them.
			using (Pen PenBorder = new Pen(Colors.ScrollbarBackgroundBorderColor))
			{
				if (direction == ScrollbarDirection.Vertical)
				{
					g.DrawLine(PenBorder, rect.Location, new Point(rect.X, rect.Bottom));
					g.DrawLine(PenBorder, new Point(rect.Right, rect.Y), new Point(rect.Right, rect.Bottom));
				}
				else
				{
					g.DrawLine(PenBorder, rect.Location, new Point(rect.Right, rect.Y));
					g.DrawLine(PenBorder, new Point(rect.X, rect.Bottom), new Point(rect.Right, rect.Bottom));
				}
			}
			using (Pen penInner = new Pen(Colors.ScrollbarBackgroundBorderInnerColor))
			{
				if (direction == ScrollbarDirection.Vertical)
				{
					Point p1 = new Point(rect.X + 1, rect.Y);
					Point p2 = new Point(rect.X + 1, rect.Bottom);
					Point p3 = new Point(rect.Right - 1, rect.Y);
					Point p4 = new Point(rect.Right - 1, rect.Bottom);
					g.DrawLine(penInner, p1, p2);
					g.DrawLine(penInner, p3, p4);
				}
				else
				{
					Point p1 = new Point(rect.X, rect.Y + 1);
					Point p2 = new Point(rect.Right, rect.Y + 1);
					Point p3 = new Point(rect.X, rect.Bottom - 1);
					Point p4 = new Point(rect.Right, rect.Bottom - 1);
					g.DrawLine(penInner, p1, p2);
					g.DrawLine(penInner, p3, p4);
				}
			}

		}

		/// <summary>
		/// Draw Button of ScrollBar.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="button">The scrollbar button.</param>
		/// <param name="state">The button state.</param>
		public void DrawScrollbarButton(System.Drawing.Graphics g,
			Rectangle rect, ScrollbarButton button, RibbonButtonState state)
		{
			if (rect.Width == 0 || rect.Height == 0)
				return;
			// Only Normal, Hover and Pressed are drawn; any other state leaves the area untouched.
			switch (state)
			{
				case RibbonButtonState.Normal:
					DrawScrollbarButtonNormal(g, rect, button);
					break;
				case RibbonButtonState.Hover:
					DrawScrollbarButtonHover(g, rect, button);
					break;
				case RibbonButtonState.Pressed:
					DrawScrollbarButtonPressed(g, rect, button);
					break;
			}
		}

		/// <summary>
		/// Draw Button of ScrollBar.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="button">The scrollbar button.</param>
		private void DrawScrollbarButtonNormal(System.Drawing.Graphics g,
			Rectangle rect, ScrollbarButton button)
		{
			DrawScrollbarButtonNormal(g, rect, Colors.ScrollbarBackgroundColor,
				Colors.ScrollbarArrowColorFirst, Colors.ScrollbarArrowColorSecond, button);
		}

		/// <summary>
		/// Draw Button of ScrollBar.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="button">The scrollbar button.</param>
		private void DrawScrollbarButtonNormal(System.Drawing.Graphics g, Rectangle rect, Color backColor, Color arrowColor1, Color arrowColor2, ScrollbarButton button)
		{
			// A normal button is drawn as a piece of track in the bar's direction, with the arrow
			// on top.
			switch (button)
			{
				case ScrollbarButton.Up:
				case ScrollbarButton.Down:
					DrawScrollbarBackground(g, rect, backColor, ScrollbarDirection.Vertical);
					break;
				case ScrollbarButton.Right:
				case ScrollbarButton.Left:
					DrawScrollbarBackground(g, rect, backColor, ScrollbarDirection.Horizontal);
					break;
			}
			DrawScrollbarArrow(g, rect, arrowColor1, arrowColor2, button);
		}

		private void DrawScrollbarButtonHover(System.Drawing.Graphics g, Rectangle rect, ScrollbarButton button)
		{
			DrawScrollbarButtonHover(g, rect,
				Colors.ScrollbarButtonHoverBorderColor, Colors.ScrollbarButtonHoverColor,
				Colors.ScrollbarArrowColorFirst, Colors.ScrollbarArrowColorFirst, button);
		}

		private void DrawScrollbarButtonHover(
			System.Drawing.Graphics g, Rectangle rect, Color borderColor, Color buttonColor,
			Color arrowColor1, Color arrowColor2, ScrollbarButton button)
		{
			Rectangle rectBorder = rect;
			LinearGradientMode mode = LinearGradientMode.Horizontal;

			// The body is inset one pixel across the bar: rows for left and right buttons, columns
			// for up and down buttons. The arrow still uses the full rect.
			if (button == ScrollbarButton.Left || button == ScrollbarButton.Right)
			{
				mode = LinearGradientMode.Vertical;
				rectBorder.Y += 1;
				rectBorder.Height -= 2;
			}
			else
			{
				rectBorder.X += 1;
				rectBorder.Width -= 2;
			}

			DrawGradientButton(g, rectBorder, borderColor, Color.White, buttonColor, mode);
			DrawScrollbarArrow(g, rect, arrowColor1, arrowColor2, button);
		}

		private void DrawScrollbarButtonPressed(System.Drawing.Graphics g, Rectangle rect, ScrollbarButton button)
		{
			DrawScrollbarButtonPressed(g, rect,
				Colors.ScrollbarButtonPressedBorderColor, Colors.ScrollbarButtonPressedColor,
				Colors.ScrollbarArrowColorFirst, Colors.ScrollbarArrowColorSecond, button);
		}

		/// <summary>
		/// Draws the scrollbar button pressed.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> instance to draw to.</param>
		/// <param name="rect">The target <see cref="Rectangle"/> instance to draw to.</param>
		/// <param name="borderColor">The border color to use.</param>
		/// <param name="buttonColor">The button color to use.</param>
		/// <param name="arrowColor1">The arrow color to use inside.</param>
		/// <param name="arrowColor2">The arrow color to use at the outer edge.</param>
		/// <param name="button">Indicates which scrollbar button to draw the arrow in.</param>
		private void DrawScrollbarButtonPressed(
			System.Drawing.Graphics g, Rectangle rect, Color borderColor, Color buttonColor,
			Color arrowColor1, Color arrowColor2, ScrollbarButton button)
		{
			// Pressed reuses the hover drawing with the pressed colours.
			DrawScrollbarButtonHover(g, rect, borderColor, buttonColor, arrowColor1, arrowColor2, button);
		}

		private void DrawGradientButton(
			System.Drawing.Graphics g, Rectangle rect,
			Color borderColorOut, Color borderColorInner, Color buttonColor,
			LinearGradientMode gradientMode)
		{
			// draw the inner part, "pillow" effect
			int h = rect.Width / 2;
			// h and v split the rectangle into halves along the gradient axis. Example: with width
			// 15, h is 7. The first band covers columns X + 1 to X + 7 and the second X + 7 to X +
			// 13; the second is painted later and keeps the shared column.
			int v = rect.Height / 2;
			Rectangle rectLeft = new Rectangle(rect.X + 1, rect.Y, h, rect.Height);
			Rectangle rectRight = new Rectangle(rect.X + h, rect.Y, h, rect.Height);
			if (gradientMode == LinearGradientMode.Vertical)
			{
				rectLeft = new Rectangle(rect.X, rect.Y + 1, rect.Width, v);
				rectRight = new Rectangle(rect.X, rect.Y + v, rect.Width, v);
			}
			// The first half is a flat LightLight tone because both stops are equal. The second
			// half runs from Light to white.
			LinearGradientBrush brushLeft = new LinearGradientBrush(rectLeft,
				ControlPaint.LightLight(buttonColor), ControlPaint.LightLight(buttonColor), gradientMode);

			LinearGradientBrush brushRight = new LinearGradientBrush(rectRight,
				ControlPaint.Light(buttonColor), Color.White, gradientMode);

			g.FillRectangle(brushLeft, rectLeft);
			g.FillRectangle(brushRight, rectRight);

			// The rounded outer border and the white inner rectangle are drawn after the fills so
			// that they cover the fill edges.
			DrawBorder(g, rect, borderColorOut, 3);


			Rectangle r2 = new Rectangle(rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2);

			using (Pen penWhite = new Pen(Color.White))
			{
				g.DrawRectangle(penWhite, r2);
			}
		}

		/// <summary>
		/// Draw Thumb of ScrollBar.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle to draw.</param>
		/// <param name="direction">The scrollbar direction.</param>
		/// <param name="state">The thumb state.</param>
		public void DrawScrollbarThumb(System.Drawing.Graphics g,
			Rectangle rect, ScrollbarDirection direction, RibbonButtonState state)
		{
			if (rect.Width == 0 || rect.Height == 0)
				return;
			// Any other state draws no body, only the separators.
			switch (state)
			{
				case RibbonButtonState.Normal:
					DrawScrollbarThumbNormal(g, rect, direction);
					break;
				case RibbonButtonState.Hover:
					DrawScrollbarThumbHover(g, rect, direction);
					break;
				case RibbonButtonState.Pressed:
					DrawScrollbarThumbPressed(g, rect, direction);
					break;
			}
			// Separators use the same one-pixel inset across the bar as the body.
			Rectangle r2 = rect;
			if (direction == ScrollbarDirection.Vertical)
			{
				r2.X += 1;
				r2.Width -= 2;
			}
			else
			{
				r2.Y += 1;
				r2.Height -= 2;
			}
			DrawThumbSeparators(g, r2, direction);
		}

		private void DrawScrollbarThumbNormal(System.Drawing.Graphics g, Rectangle rect, ScrollbarDirection direction)
		{
			// The gradient runs across the thumb: Horizontal for a vertical bar, Vertical
			// otherwise.
			LinearGradientMode gradientMode = LinearGradientMode.Vertical;
			switch (direction)
			{
				case ScrollbarDirection.Vertical:
					gradientMode = LinearGradientMode.Horizontal;
					break;
			}

			Rectangle rectBorder = rect;
			if (direction == ScrollbarDirection.Vertical)
			{
				rectBorder.X += 1;
				rectBorder.Width -= 2;
			}
			else
			{
				rectBorder.Y += 1;
				rectBorder.Height -= 2;
			}

			DrawThumbNormalInternal(g, rectBorder, Colors.ScrollbarButtonNormalBorderColor,
				Color.White, Colors.ScrollbarButtonNormalColor, gradientMode);
		}

		private void DrawScrollbarThumbHover(System.Drawing.Graphics g, Rectangle rect, ScrollbarDirection direction)
		{
			LinearGradientMode gradientMode = LinearGradientMode.Vertical;
			switch (direction)
			{
				case ScrollbarDirection.Vertical:
					gradientMode = LinearGradientMode.Horizontal;
					break;
			}

			Rectangle rectBorder = rect;
			if (direction == ScrollbarDirection.Vertical)
			{
				rectBorder.X += 1;
				rectBorder.Width -= 2;
			}
			else
			{
				rectBorder.Y += 1;
				rectBorder.Height -= 2;
			}

			DrawGradientButton(g, rectBorder,
				Colors.ScrollbarButtonHoverBorderColor,
				System.Drawing.Color.White,
				Colors.ScrollbarButtonHoverColor,
				gradientMode);
		}

		private void DrawScrollbarThumbPressed(System.Drawing.Graphics g, Rectangle rect, ScrollbarDirection direction)
		{
			LinearGradientMode gradientMode = LinearGradientMode.Vertical;
			switch (direction)
			{
				case ScrollbarDirection.Vertical:
					gradientMode = LinearGradientMode.Horizontal;
					break;
			}

			Rectangle rectBorder = rect;
			if (direction == ScrollbarDirection.Vertical)
			{
				rectBorder.X += 1;
				rectBorder.Width -= 2;
			}
			else
			{
				rectBorder.Y += 1;
				rectBorder.Height -= 2;
			}

			DrawGradientButton(g, rectBorder,
				Colors.ScrollbarButtonPressedBorderColor,
				System.Drawing.Color.White,
				Colors.ScrollbarButtonPressedColor,
				gradientMode);
		}

		/// <summary>
		/// Draws the thumb normal internal.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> instance to draw to.</param>
		/// <param name="rect">The target <see cref="Rectangle"/> instance to draw to.</param>
		/// <param name="borderColorOut">The outer border color to use.</param>
		/// <param name="borderColorInner">The inner border color to use.</param>
		/// <param name="buttonColor">The button color to use.</param>
		/// <param name="gradientMode">The gradient mode.</param>
		private void DrawThumbNormalInternal(
			System.Drawing.Graphics g, Rectangle rect,
			Color borderColorOut, Color borderColorInner, Color buttonColor,
			LinearGradientMode gradientMode)
		{
			// draw the inner part, "pillow" effect
			int h = rect.Width / 2;
			int v = rect.Height / 2;
			Rectangle rectLeft = new Rectangle(rect.X + 1, rect.Y, h, rect.Height);
			Rectangle rectRight = new Rectangle(rect.X + h, rect.Y, h, rect.Height);
			if (gradientMode == LinearGradientMode.Vertical)
			{
				rectLeft = new Rectangle(rect.X, rect.Y + 1, rect.Width, v);
				rectRight = new Rectangle(rect.X, rect.Y + v, rect.Width, v);
			}
			// Same layout as DrawGradientButton, except that the first half runs from LightLight
			// to white and the second from Light to LightLight.
			LinearGradientBrush brushLeft = new LinearGradientBrush(rectLeft,
				ControlPaint.LightLight(buttonColor), Color.White, gradientMode);

			LinearGradientBrush brushRight = new LinearGradientBrush(rectRight,
				ControlPaint.Light(buttonColor), ControlPaint.LightLight(buttonColor), gradientMode);

			g.FillRectangle(brushLeft, rectLeft);
			g.FillRectangle(brushRight, rectRight);

			DrawBorder(g, rect, borderColorOut, 3);


			Rectangle r2 = new Rectangle(rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2);

			using (Pen penWhite = new Pen(Color.White))
			{
				g.DrawRectangle(penWhite, r2);
			}
		}

		/// <summary>
		/// Draws the thumb separators.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> instance to draw to.</param>
		/// <param name="rect">The target <see cref="Rectangle"/> instance to draw to.</param>
		/// <param name="direction">to draw the separators.</param>
		private void DrawThumbSeparators(System.Drawing.Graphics g, Rectangle rect, ScrollbarDirection direction)
		{
			//Separators
			Color sepcolor = Color.FromArgb(255, System.Drawing.Color.Gray);
			// The same grey at alpha 20, giving a faint line beside each solid one.
			Color sepcolor2 = Color.FromArgb(20, sepcolor);

			if (direction == ScrollbarDirection.Vertical)
			{
				// A 6-pixel strip across the thumb, starting 4 pixels left of its middle and
				// leaving 5 pixels free at each end along the bar.
				rect = new Rectangle(rect.X + (rect.Width / 2) - 4, rect.Y + 5, 6, rect.Bottom - rect.Y - 10);
				// The body also increments i, so each pass draws a solid line at i and a faint one
				// at i + 1. With rect.X at 10 the solid lines fall on 10, 12, 14 and 16 and the
				// faint ones on 11, 13, 15 and 17.
				for (int i = rect.X; i <= rect.Right; i++)
				{
					Pen pen1 = new Pen(sepcolor);
					Pen pen2 = new Pen(sepcolor2);
					g.DrawLine(pen1, new Point(i, rect.Y), new Point(i, rect.Bottom));
					i++;
					g.DrawLine(pen2, new Point(i, rect.Y), new Point(i, rect.Bottom));
				}
			}
			else
			{
				// The same strip turned for a horizontal bar, with the lines running along it.
				rect = new Rectangle(rect.X + 5, rect.Y + (rect.Height / 2) - 4, rect.Right - rect.X - 10, 6);
				for (int i = rect.Y; i <= rect.Bottom; i++)
				{
					Pen pen1 = new Pen(sepcolor);
					Pen pen2 = new Pen(sepcolor2);
					g.DrawLine(pen1, new Point(rect.X, i), new Point(rect.Right, i));
					i++;
					g.DrawLine(pen2, new Point(rect.X, i), new Point(rect.Right, i));
				}
			}
		}

		#endregion

		#region Caption Buttons

		/// <summary>
		/// Draws the caption button.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle in which to draw.</param>
		/// <param name="state">The button state.</param>
		/// <param name="Linear">Whether the lower half is drawn with a linear gradient.</param>
		public void DrawCaptionButton(System.Drawing.Graphics g, Rectangle rect, CaptionButtonState state, bool Linear)
		{
			// Only Hover and Pressed draw anything. Linear only changes the lower half in the
			// Pressed state.
			switch (state)
			{
				case CaptionButtonState.Hover:
					DrawCaptionButton(g, rect,
						Colors.CaptionButtonHoverUpBegin,
						Colors.CaptionButtonHoverUpEnd,
						Colors.CaptionButtonHoverDownBegin,
						Colors.CaptionButtonHoverDownEnd,
						Colors.CaptionButtonHoverBorderOut,
						Colors.CaptionButtonHoverBorderIn,
						state, Linear);
					break;
				case CaptionButtonState.Pressed:
					DrawCaptionButton(g, rect,
						Colors.CaptionButtonPressedUpBegin,
						Colors.CaptionButtonPressedUpEnd,
						Colors.CaptionButtonPressedDownBegin,
						Colors.CaptionButtonPressedDownEnd,
						Colors.CaptionButtonPressedBorderOut,
						Colors.CaptionButtonPressedBorderIn, state, Linear);
					break;
			}
		}

		/// <summary>
		/// Draws the caption button.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The rectangle in which to draw.</param>
		/// <param name="state">The button state.</param>
		/// <param name="Linear">Whether the lower half is drawn with a linear gradient.</param>
		public void DrawCaptionButton(System.Drawing.Graphics g,
			Rectangle rect, Color colorUpBegin, Color colorUpEnd,
			Color colorDownBegin, Color colorDownEnd,
			Color colorBorderOut, Color colorBorderIn, CaptionButtonState state, bool Linear)
		{
			SmoothingMode smooth = g.SmoothingMode;
			g.SmoothingMode = SmoothingMode.AntiAlias;

			Rectangle rectUpall = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height / 2);
			using (LinearGradientBrush brushup = new LinearGradientBrush(
				rectUpall, colorUpBegin, colorUpEnd, 90))
			{
				brushup.WrapMode = WrapMode.TileFlipXY;
				Rectangle rectUp = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height / 2);
				// Upper half with only its top corners rounded, using corner boxes of 10.
				g.FillPath(brushup, GetRoundedBorderPath(rectUp, 10, 10, 0, 0));

				//The path
				Rectangle rectDown = new Rectangle(rect.X, rect.Y + rect.Height / 2, rect.Width, rect.Height / 2 + 1);
				// Pressed without Linear fills the lower half solid first, then lays a glow over
				// it.
				if (state == CaptionButtonState.Pressed && !Linear)
				{
					GraphicsPath pathMiddle = new GraphicsPath();

					//Whole Thing
					//Draw colors first
					SolidBrush brush = new SolidBrush(colorDownEnd);
					g.FillRectangle(brush, rectDown);

					//Adjust the border only
					rectDown.Y -= 1;
					brush.Dispose();

					// The glow brush uses an ellipse over the whole button. Its centre moves to
					// the top middle of the lower half, one row above the midpoint after the
					// shift. FocusScales of 0.4 keeps CenterColor solid over the inner 40% of the
					// shape.
					pathMiddle.AddEllipse(rect);

					//Create a Brush
					using (PathGradientBrush brushMiddle = new PathGradientBrush(pathMiddle))
					{
						brushMiddle.SurroundColors = new Color[] {
          							colorDownEnd,
          							colorDownEnd,
          							colorDownEnd,
          							colorDownEnd };
						brushMiddle.CenterColor = colorDownBegin;
						brushMiddle.CenterPoint =
							new PointF(rectDown.Width / 2 + rectDown.Left, rectDown.Top);
						brushMiddle.FocusScales =
							new PointF((float)0.4, (float)0.4);

						g.FillPath(brushMiddle, GetRoundedBorderPath(rectDown, 3, 3, 3, 3));
						pathMiddle.Dispose();
						brushMiddle.Dispose();
					}

				}
				else
				{
					using (LinearGradientBrush brushdown = new LinearGradientBrush(
						rectDown, colorDownBegin, colorDownEnd, 90))
					{
						g.FillRectangle(brushdown, rectDown);
					}
				}
			}

			// Inner border first, then the outer border, both with corner boxes of 3.
			Rectangle r2 = new Rectangle(rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2);

			DrawBorder(g, r2, colorBorderIn, 3);
			DrawBorder(g, rect, colorBorderOut, 3);


			g.SmoothingMode = smooth;
		}

		#endregion

		#region SuperTip Painting

		/// <summary>
		/// Draw SuperTip background.
		/// </summary>
		/// <param name="MyGraphics">The graphics to draw.</param>
		/// <param name="MyRectangle">The rectangle to fill.</param>
		/// <param name="MyAngle">The gradient angle.</param>
		public void DrawSuperTipBackground(Graphics MyGraphics, Rectangle MyRectangle, float MyAngle)
		{
			LinearGradientBrush brush = new LinearGradientBrush(MyRectangle, Colors.SuperTipBackgroundGradientStart, Colors.SuperTipBackgroundGradientEnd, MyAngle);
			MyGraphics.FillRectangle(brush, MyRectangle);
			brush.Dispose();
		}

		/// <summary>
		/// Draw SuperTip background in a path.
		/// </summary>
		/// <param name="MyGraphics">The graphics to draw.</param>
		/// <param name="MyRectangle">The gradient rectangle.</param>
		/// <param name="MyGraphicsPath">The path to fill.</param>
		/// <param name="MyAngle">The gradient angle.</param>
		public void DrawSuperTipBackgroundPath(Graphics MyGraphics, Rectangle MyRectangle, GraphicsPath MyGraphicsPath, float MyAngle)
		{
			// The gradient is laid out over MyRectangle, not over the path's bounds. Parts of the
			// path outside MyRectangle get the brush's repeated gradient.
			LinearGradientBrush brush = new LinearGradientBrush(MyRectangle, Colors.SuperTipBackgroundGradientStart, Colors.SuperTipBackgroundGradientEnd, MyAngle);
			MyGraphics.FillPath(brush, MyGraphicsPath);
			brush.Dispose();
		}
		
		#endregion
		
		#region Painting Elements

		#region Methods From office2007 Renderer


		internal void DrawImage(Graphics g, Image image, Rectangle rect, bool isEnable)
		{
			// A null image draws nothing.
			if (image == null)
				return;

			if (isEnable)
			{
				g.DrawImage(image, rect);
			}
			else
			{
				// The disabled image is drawn at rect's location at the image's own size, while
				// the enabled image is scaled into rect.
				ControlPaint.DrawImageDisabled(g, image, rect.X, rect.Y, Color.Transparent);
			}
		}

		/// <summary>
		/// Draws a separator.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="direction">The separator direction.</param>
		/// <param name="rect">The separator rectangle.</param>
		/// <param name="colorLight">The light line color.</param>
		/// <param name="colorDark">The dark line color.</param>
		/// <param name="horizontalInset">The inset of a horizontal separator.</param>
		/// <param name="rtl">Whether the layout is right to left.</param>
		internal void DrawSeparator(Graphics g, Direction direction, Rectangle rect,
			Color colorLight, Color colorDark, int horizontalInset, bool rtl)
		{
			if (direction == Direction.Vertical)
			{
				// The middle is rect.Width / 2 with no rect.X added, so it is measured from the
				// origin of g. The light line comes first and the dark line one pixel to its
				// right.
				int xPosition = rect.Width / 2;
				int topWhite = rect.Y;
				int bottomWhite = rect.Bottom;
				using (Pen penLight = new Pen(colorLight))
				{
					using (Pen penDark = new Pen(colorDark))
					{
						g.DrawLine(penLight, xPosition, topWhite, xPosition, bottomWhite);
						g.DrawLine(penDark, xPosition + 1, topWhite, xPosition + 1, bottomWhite);
					}
				}
			}
			else
			{
				int yPosition = rect.Height / 2;
				// The inset is taken from the leading side: the left end for left-to-right, the
				// right end for right-to-left. Example: rect (0, 0, 100, 3) with inset 25 gives 25
				// to 100 left-to-right and 0 to 75 right-to-left.
				int leftWhite = rect.X + (rtl ? 0 : horizontalInset);
				int rightWhite = rect.Right - (rtl ? horizontalInset : 0);
				using (Pen penLight = new Pen(colorLight))
				{
					using (Pen penDark = new Pen(colorDark))
					{
						g.DrawLine(penLight, leftWhite, yPosition, rightWhite, yPosition);
						g.DrawLine(penDark, leftWhite, yPosition + 1, rightWhite, yPosition + 1);
					}
				}
			}
		}

		internal void DrawStatusStripBackground(Graphics g, Rectangle rect, Color colorBegin, Color colorEnd)
		{
			// Zero or negative sizes are skipped because the gradient brush cannot be created from
			// them.
			if (rect.Width <= 0 || rect.Height <= 0)
				return;
			using (LinearGradientBrush brush = new LinearGradientBrush(rect,
				  colorBegin, colorEnd, LinearGradientMode.Vertical))
			{
				Blend bl = new Blend();
				// Position 0.25 appears twice, so the factor jumps from 0.6 to 1 there and the
				// fill shows a hard edge at a quarter of the height. Positions must start at 0,
				// end at 1 and have as many entries as Factors.
				bl.Positions = new float[] { 0f, 0.25f, 0.25f, 0.57f, 0.86f, 1.0f };
				bl.Factors = new float[] { 0.1f, 0.6f, 1f, 0.4f, 0f, 0.95f };
				brush.Blend = bl;
				g.FillRectangle(brush, rect);
			}
		}

		/// <summary>
		/// Draws the StatusStrip or MenuStrip resize grip.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The grip rectangle.</param>
		/// <param name="rtl">Whether the layout is right to left.</param>
		/// <param name="colorDark">The dark glyph color.</param>
		/// <param name="colorLight">The light glyph color.</param>
		internal void DrawGrip(Graphics g, Rectangle rect, bool rtl, Color colorDark, Color colorLight)
		{
			int glyphPadding = 3;
			int glyphSize = 4;
			int numGlyphs = 3;

			// Three rows are drawn from the bottom up, with 3 glyphs, then 2, then 1, each row 4
			// pixels higher. The dots form a triangle in the bottom corner; for rect.Bottom 20 the
			// rows sit at y = 15, 11 and 7.
			int yPosition = rect.Bottom - (glyphPadding * 2) + 1;
			for (int i = numGlyphs; i >= 1; i--)
			{
				// For right-to-left the row starts at rect.Left + 1 and moves right. Otherwise it
				// starts 5 pixels left of rect.Right and moves left.
				int xPosition = (rtl ? (rect.Left + 1) : (rect.Right - (glyphPadding * 2) + 1));
				for (int j = 0; j < i; j++)
				{
					DrawGripGlyph(g, xPosition, yPosition, colorDark, colorLight);
					xPosition -= (rtl ? -glyphSize : glyphSize);
				}
				yPosition -= glyphSize;
			}
		}

		private void DrawGripGlyph(Graphics g, int x, int y,Color colorDark,Color colorLight)
		{
			int shadowOffset = 1;
			int penSize = 2;
			using (SolidBrush zip = new SolidBrush(colorDark))
			{
				using (SolidBrush zop = new SolidBrush(colorLight))
				{
					// The light square is drawn first, one pixel down and right, and the dark
					// square over it. The light colour then shows only as a shadow on the lower
					// right.
					g.FillRectangle(zop, x + shadowOffset, y + shadowOffset, penSize, penSize);
					g.FillRectangle(zip, x, y, penSize, penSize);
				}
			}
		}

		/// <summary>
		/// Renders the toolstrip image margin bar.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The image margin rectangle.</param>
		/// <param name="rtl">Whether the layout is right to left.</param>
		internal void DrawImageMargin(Graphics g, Rectangle rect, bool rtl)
		{
			// The bar is shortened by 2 pixels at the top and bottom and shifted 2 pixels right (1
			// for right-to-left), keeping its width.
			int topMargin = 2;
			rect.Y += topMargin;
			rect.Height -= (topMargin * 2);

			if (!rtl)
				rect.X += 2;
			else
				rect.X += 1;

			using (SolidBrush br = new SolidBrush(Colors.ImageMargin))
			{
				g.FillRectangle(br, rect);
			}
			using (Pen whitePen = new Pen(Colors.SeparatorMenuLight))
			{
				using (Pen graypen = new Pen(Colors.SeparatorMenuDark))
				{
					// The separator lines sit on the side facing the text: at Right and Right - 1
					// for left-to-right, at Left - 1 and Left for right-to-left.
					if (!rtl)
					{
						g.DrawLine(whitePen, rect.Right, rect.Top, rect.Right, rect.Bottom);
						g.DrawLine(graypen, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom);
					}
					else
					{
						g.DrawLine(whitePen, rect.Left - 1, rect.Top, rect.Left - 1, rect.Bottom);
						g.DrawLine(graypen, rect.Left, rect.Top, rect.Left, rect.Bottom);
					}
				}
			}
		}

		/// <summary>
		/// Renders the toolstrip border.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rectConnected">The connected area to fill.</param>
		/// <param name="rectAffected">The bordered area.</param>
		/// <param name="RenderStyle">The renderer style.</param>
		internal void DrawToolStripBorder(Graphics g, Rectangle rectConnected, Rectangle rectAffected, ToolStripRendererStyle RenderStyle)
		{
			int cut = 1;

			// The connected area is filled before the border so the outline stays on top of it. An
			// empty rectConnected skips the fill and yields an outline with no opening.
			if (!rectConnected.IsEmpty)
			{
				using (SolidBrush back = new SolidBrush(Colors.ContextMenuBack))
				{
					g.FillRectangle(back, rectConnected);
				}
			}
			using (GraphicsPath path = GetBorderPath(rectAffected, rectConnected, cut))
			{
				using (GraphicsPath path2 = GetBorderPath(rectAffected, rectConnected, cut))
				{
					Color colorBorder = Colors.MenuBorder;
					if (RenderStyle == ToolStripRendererStyle.Classic)
					{
						colorBorder = Colors.ClassicMenuBorder;
					}
					using (Pen penBorder = new Pen(colorBorder))
					{
						using (Pen penLightBorder = new Pen(Colors.SeparatorMenuLight))
						{
							g.DrawPath(penLightBorder, path2);
							g.DrawPath(penBorder, path);

							// Adds a one-pixel diagonal step at the outer bottom-right corner,
							// which the outline does not reach because it is built on a rectangle
							// one pixel smaller.
							g.DrawLine(penBorder, rectAffected.Right, rectAffected.Bottom, rectAffected.Right - 1, rectAffected.Bottom - 1);
						}
					}
				}
			}
		}

		/// <summary>
		/// Draws a check box.
		/// </summary>
		/// <param name="g">The graphics to draw.</param>
		/// <param name="rect">The item rectangle.</param>
		/// <param name="rectCheckBox">The check box rectangle.</param>
		/// <param name="state">The check state.</param>
		internal void DrawCheckBox(Graphics g, Rectangle rect, Rectangle rectCheckBox, CheckState state)
		{
			// The smoothing mode is saved here and put back at the end, so the caller's setting is
			// unchanged after a normal return.
			SmoothingMode smooth = g.SmoothingMode;
			g.SmoothingMode = SmoothingMode.AntiAlias;
			int cut = 1;
			float penBorderWidth = (float)1.2;
			float penTickWidth = (float)1.6;
			// The box grows by one pixel on every side, then stretches upward so its top sits at y
			// = cut while its bottom stays put. Example: (3, 4, 16, 16) becomes (2, 3, 18, 18) and
			// then (2, 1, 18, 20).
			rectCheckBox.Inflate(1, 1);
			if (rectCheckBox.Top > cut)
			{
				int increase = rectCheckBox.Top - cut;
				rectCheckBox.Y -= increase;
				rectCheckBox.Height += increase;
			}

			// A box no taller than the item minus cut at the top and bottom is grown downward to
			// rect.Height - 2. For example, with rect.Height 24 a 20-pixel box becomes 22.
			if (rectCheckBox.Height <= rect.Height - cut * 2)
			{
				int increase = (rect.Height - cut * 2) - rectCheckBox.Height;
				rectCheckBox.Height += increase;
			}

			// penBorderWidth is a float, so this resolves to the cut-corner overload and not to
			// the rounded GetBorderPath(Rectangle, int). The 1.2 here sets the size of the corner
			// cut; the pen below keeps its default width.
			using (GraphicsPath path = GetBorderPath(rectCheckBox, penBorderWidth))
			{
				using (SolidBrush back = new SolidBrush(Colors.CheckBackground))
				{
					using (Pen penBorder = new Pen(Colors.ContextCheckBoxBorder))
					{
						g.FillPath(back, path);
						g.DrawPath(penBorder, path);
					}
				}
				switch (state)
				{
					case CheckState.Checked:
						// draw tick
						using (GraphicsPath gp2 = GetTickPath(rectCheckBox))
						{
							using (Pen penTick = new Pen(Colors.ContextCheckBoxTick, penTickWidth))
							{
								g.DrawPath(penTick, gp2);
							}
						}
						break;
					case CheckState.Indeterminate:
						// draw indeterminate
						using (GraphicsPath gp3 = GetIndeterminatePath(rectCheckBox))
						{
							using (SolidBrush gp4 = new SolidBrush(Colors.ContextCheckBoxTick))
							{
								g.FillPath(gp4, gp3);
							}
						}
						break;
				}

			}
			g.SmoothingMode = smooth;
		}

		internal void DrawClassicButtonBase(Graphics g, Rectangle rect, bool isPressed)
		{
			//Fill interior with a LinearGradientBrush and draw the border.
			Color colorUpBorder;
			Color colorUpBegin;
			Color colorDownEnd;
			if (isPressed)
			{
				colorUpBorder = Color.FromArgb(251, 140, 60);
				colorUpBegin = Color.FromArgb(252, 151, 61);
				colorDownEnd = Color.FromArgb(255, 184, 94);
			}
			else
			{
				colorUpBorder = Color.FromArgb(255, 189, 105);
				colorUpBegin = Color.FromArgb(255, 245, 204);
				colorDownEnd = Color.FromArgb(255, 219, 117);
			}

			using (Pen penb = new Pen(colorUpBorder))
			{
				using (LinearGradientBrush br = new LinearGradientBrush(
					rect, colorUpBegin, colorDownEnd, LinearGradientMode.Vertical))
				{
					g.FillRectangle(br, rect);
					g.DrawRectangle(penb, rect);
				}
			}
		}

		internal void DrawClassicMenuButtonBase(Graphics g, Rectangle rect)
		{
			//Fill interior with a solid color and draw the border.
			Color colorUpBorder = Color.FromArgb(255, 189, 105);
			Color colorUpBegin = Color.FromArgb(255, 231, 162);

			using (Pen penb = new Pen(colorUpBorder))
			{
				using (SolidBrush br = new SolidBrush(colorUpBegin))
				{
					g.FillRectangle(br, rect);
					g.DrawRectangle(penb, rect);
				}
			}
		}

		internal void DrawClassicItemCheck(ToolStripItemImageRenderEventArgs e)
		{
			Graphics g = e.Graphics;
			Color penColor = Color.FromArgb(255, 171, 63);
			Color fillColor = Color.FromArgb(255, 189, 105);

			Rectangle rectCheck = e.Item.ContentRectangle;
			rectCheck.X += 1;
			rectCheck.Height -= 1;
			// The check square is as wide as it is tall, one pixel shorter than the content
			// rectangle. The tick uses fixed offsets of 6 to 12 pixels, so the square needs at
			// least 13 pixels to hold it.
			rectCheck.Width = rectCheck.Height;
			Point point1 = new Point(rectCheck.X + 6, rectCheck.Y + 9);
			Point point2 = new Point(rectCheck.X + 6, rectCheck.Y + 10);
			Point point3 = new Point(rectCheck.X + 7, rectCheck.Y + 10);
			Point point4 = new Point(rectCheck.X + 7, rectCheck.Y + 11);
			Point point5 = new Point(rectCheck.X + 8, rectCheck.Y + 11);
			Point point6 = new Point(rectCheck.X + 8, rectCheck.Y + 12);
			Point point7 = new Point(rectCheck.X + 9, rectCheck.Y + 11);
			Point point8 = new Point(rectCheck.X + 9, rectCheck.Y + 10);
			Point point9 = new Point(rectCheck.X + 10, rectCheck.Y + 10);
			Point point10 = new Point(rectCheck.X + 10, rectCheck.Y + 9);
			Point point11 = new Point(rectCheck.X + 11, rectCheck.Y + 9);
			Point point12 = new Point(rectCheck.X + 11, rectCheck.Y + 8);
			Point point13 = new Point(rectCheck.X + 12, rectCheck.Y + 8);
			Point point14 = new Point(rectCheck.X + 12, rectCheck.Y + 7);
			//Fill interior, draw the border and the tick.
			using (Pen penBlack = new Pen(Color.Black, 1))
			{
				using (Pen penBorder = new Pen(penColor))
				{
					using (SolidBrush br = new SolidBrush(fillColor))
					{
						g.FillRectangle(br, rectCheck);
						g.DrawRectangle(penBorder, rectCheck);
						g.DrawLines(penBlack, new Point[]{
							point1, point2,
							point3, point4,
							point5, point6,
							point7, point8,
							point9, point10,
							point11, point11,
							point12, point13,
							point14
					});
					}
				}
			}
		}

		/// <summary>
		/// Draws Scroll Bar Arrow.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="rect">The rectangle of the scrollbar button.</param>
		/// <param name="color1">The first color.</param>
		/// <param name="color2">The second color.</param>
		/// <param name="button">The scrollbar button whose arrow is drawn.</param>
		private void DrawScrollbarArrow(System.Drawing.Graphics g, Rectangle rect, Color color1, Color color2, ScrollbarButton button)
		{
			Rectangle rectArrow = Rectangle.Empty;
			ArrowDirection direction = System.Windows.Forms.ArrowDirection.Up;
			switch (button)
			{
				case ScrollbarButton.Up:
					// Up and down arrow boxes are 5 rows tall and rect.Width - 8 wide. For a
					// 17-pixel-wide button at (0, 0) the Up box is (4, 6, 9, 5). Left and right
					// boxes are 5 columns wide and rect.Height - 7 tall.
					rectArrow = new Rectangle(rect.X + 4, rect.Y + 6, rect.Width - 8, 5);
					direction = ArrowDirection.Up;
					break;
				case ScrollbarButton.Down:
					rectArrow = new Rectangle(rect.X + 4, rect.Bottom - 11, rect.Width - 8, 5);
					direction = ArrowDirection.Down;
					break;
				case ScrollbarButton.Right:
					rectArrow = new Rectangle(rect.Right - 11, rect.Y + 4, 5, rect.Height - 7);
					direction = ArrowDirection.Right;
					break;
				case ScrollbarButton.Left:
					rectArrow = new Rectangle(rect.X + 6, rect.Y + 4, 5, rect.Height - 7);
					direction = ArrowDirection.Left;
					break;
			}
			DrawArrow(g, rectArrow, color1, color2, direction);
		}

		/// <summary>
		/// Draws an arrow.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="rect">The rectangle in which to draw the arrow.</param>
		/// <param name="color">The color.</param>
		/// <param name="direction">The direction for the arrow.</param>
		public void DrawArrow(System.Drawing.Graphics g, Rectangle rect, Color color, ArrowDirection direction)
		{
			DrawArrow(g, rect, color, color, direction);
		}

		/// <summary>
		/// Draws an arrow.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="rect">The rectangle in which to draw the arrow.</param>
		/// <param name="color">The color.</param>
		/// <param name="direction">The direction for the arrow.</param>
		/// <param name="leftIndent">A left margin.</param>
		/// <param name="rightIndent">A right margin.</param>
		/// <param name="topIndent">A top margin.</param>
		/// <param name="bottomIndent">A bottom margin.</param>
		public void DrawArrow(System.Drawing.Graphics g, Rectangle rect, Color color, ArrowDirection direction,
		   int leftIndent, int rightIndent, int topIndent, int bottomIndent)
		{
			DrawArrow(g, rect, color, color, direction, leftIndent, rightIndent, topIndent, bottomIndent);
		}

		/// <summary>
		/// Draws an arrow.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="rect">The rectangle in which to draw the arrow.</param>
		/// <param name="color1">The first color.</param>
		/// <param name="color2">The second color.</param>
		/// <param name="direction">The direction for the arrow.</param>
		public void DrawArrow(System.Drawing.Graphics g, Rectangle rect, Color color1, Color color2, ArrowDirection direction)
		{
			DrawArrow(g, rect, color1, color2, direction, 0, 0, 0, 0);
		}

		/// <summary>
		/// Draws an arrow.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="rect">The rectangle in which to draw the arrow.</param>
		/// <param name="color1">The first color.</param>
		/// <param name="color2">The second color.</param>
		/// <param name="direction">The direction for the arrow.</param>
		/// <param name="leftIndent">A left margin.</param>
		/// <param name="rightIndent">A right margin.</param>
		/// <param name="topIndent">A top margin.</param>
		/// <param name="bottomIndent">A bottom margin.</param>
		public void DrawArrow(System.Drawing.Graphics g, Rectangle rect, Color color1, Color color2, ArrowDirection direction,
		   int leftIndent, int rightIndent, int topIndent, int bottomIndent)
		{
			using (GraphicsPath gp = GetArrowPath(rect, direction, leftIndent, rightIndent, topIndent, bottomIndent))
			{
				// calculate rotation angle for gradient brush
				float angle = 0;
				// The angle puts color1 at the arrow's base and color2 at its tip. Angle 0 runs
				// left to right, 90 top to bottom, 180 right to left and 270 bottom to top.
				switch (direction)
				{
					case ArrowDirection.Right:
						angle = 0;
						break;
					case ArrowDirection.Left:
						angle = 180;
						break;
					case ArrowDirection.Down:
						angle = 90;
						break;
					case ArrowDirection.Up:
						angle = 270;
						break;
				}

				// draw the arrows
				RectangleF rectf = gp.GetBounds();
				LinearGradientBrush brush = new LinearGradientBrush(rectf, color1, color2, angle);
				g.FillPath(brush, gp);
			}
		}

		/// <summary>
		/// Draws a border.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="rect">The rectangle in which to draw the border.</param>
		/// <param name="color">The color.</param>
		public void DrawBorder(System.Drawing.Graphics g, Rectangle rect, Color color)
		{
			// Always a plain rectangle outline.
			DrawBorder(g, rect, color, 0);
		}

		/// <summary>
		/// Draws a border.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="rect">The rectangle in which to draw the border.</param>
		/// <param name="color">The color.</param>
		/// <param name="RoundFactor">The corner radius; 0 draws a plain rectangle.</param>
		public void DrawBorder(System.Drawing.Graphics g, Rectangle rect, Color color, int RoundFactor)
		{
			// A RoundFactor of 0 gives a plain rectangle. Any other value gives a rounded outline
			// whose corner box has that size.
			using (Pen p = new Pen(color))
			{
				using (GraphicsPath gp = GetBorderPath(rect, RoundFactor))
				{
					g.DrawPath(p, gp);
				}
			}
		}

		/// <summary>
		/// Draws a border.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="rect">The rectangle in which to draw the border.</param>
		/// <param name="color">The color.</param>
		/// <param name="radiusUpperLeft">The upper left corner radius.</param>
		/// <param name="radiusUpperRight">The upper right corner radius.</param>
		/// <param name="radiusLowerLeft">The lower left corner radius.</param>
		/// <param name="radiusLowerRight">The lower right corner radius.</param>
		public void DrawBorder(System.Drawing.Graphics g, Rectangle rect, Color color, int radiusUpperLeft, int radiusUpperRight, int radiusLowerLeft, int radiusLowerRight)
		{
			using (Pen p = new Pen(color))
			{
				using (GraphicsPath gp = GetRoundedBorderPath(rect, radiusUpperLeft, radiusUpperRight, radiusLowerLeft, radiusLowerRight))
				{
					g.DrawPath(p, gp);
				}
			}
		}

		/// <summary>
		/// Draws a string.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="text">The text to draw.</param>
		/// <param name="rect">The rectangle in which to draw the text.</param>
		public void DrawStringCenter(System.Drawing.Graphics g, string text, Rectangle rect, Color color)
		{
			using (StringFormat sf = new StringFormat())
			{
				using (Brush brush = new SolidBrush(color))
				{

					sf.Alignment = StringAlignment.Center;
					sf.LineAlignment = StringAlignment.Center;
					RectangleF cpt = new RectangleF(rect.X, rect.Y, rect.Width, rect.Height);
					Font FontComment = new Font("Tahoma", 8.25f, GraphicsUnit.Point);
					g.DrawString(text, FontComment, brush, cpt, sf);
				}
			}
		}

		/// <summary>
		/// Draws a string.
		/// </summary>
		/// <param name="g">The graphics object to draw to.</param>
		/// <param name="text">The text to draw.</param>
		/// <param name="rect">The rectangle in which to draw the text.</param>
		public void DrawStringDown(System.Drawing.Graphics g, string text, Rectangle rect, Color color)
		{
			using (StringFormat sf = new StringFormat())
			{
				using (Brush brush = new SolidBrush(color))
				{

					sf.Alignment = StringAlignment.Center;
					sf.LineAlignment = StringAlignment.Far;
					RectangleF cpt = new RectangleF(rect.X, rect.Y, rect.Width, rect.Height);
					Font FontComment = new Font("Tahoma", 8.25f, GraphicsUnit.Point);
					g.DrawString(text, FontComment, brush, cpt, sf);
				}

			}
		}

		#endregion

		#region Methods from BaseRenderer

		/// <summary>
		/// Returns a path of an arrow.
		/// </summary>
		/// <param name="rect">The rectangle where the arrow is to be located.</param>
		/// <param name="direction">The direction for the arrow.</param>
		/// <returns>The path of the arrow.</returns>
		public GraphicsPath GetArrowPath(Rectangle rect, ArrowDirection direction)
		{
			return GetArrowPath(rect, direction, 0, 0, 0, 0);
		}

		/// <summary>
		/// Returns a path of an arrow.
		/// </summary>
		/// <param name="rect">The rectangle where the arrow is to be located.</param>
		/// <param name="direction">The direction for the arrow.</param>
		/// <param name="leftIndent">A left margin.</param>
		/// <param name="rightIndent">A right margin.</param>
		/// <param name="topIndent">A top margin.</param>
		/// <param name="bottomIndent">A bottom margin.</param>
		/// <returns>The path of the arrow.</returns>
		public GraphicsPath GetArrowPath(Rectangle rect, ArrowDirection direction,
			int leftIndent, int rightIndent, int topIndent, int bottomIndent)
		{
			int x = rect.X;
			int y = rect.Y;

			// set up the points of the arrow, depending on direction
			Point p1 = Point.Empty;
			Point p2 = Point.Empty;
			Point p3 = Point.Empty;
			switch (direction)
			{
				case ArrowDirection.Left:
					// Each indent pulls the matching side of the triangle inward. With all indents
					// at zero the triangle touches the rectangle's sides.
					p1 = new Point(x + leftIndent, y + rect.Height / 2);
					p2 = new Point(rect.Right - rightIndent, y + topIndent);
					p3 = new Point(rect.Right - rightIndent, rect.Bottom - bottomIndent);
					break;
				case ArrowDirection.Right:
					p1 = new Point(x + leftIndent, y + topIndent);
					p2 = new Point(x + leftIndent, rect.Bottom - bottomIndent);
					p3 = new Point(rect.Right - rightIndent, rect.Y + rect.Height / 2);
					break;
				// For Up, x and y shift one pixel left and up and the width grows by one, while
				// the base stays on rect.Bottom. For rect (10, 10, 9, 5) the Up apex is (14, 9)
				// and the Down apex is (14, 15). With an odd width, both arrows point from the
				// same column.
				case ArrowDirection.Up:
					x--;
					y--;
					rect.Width += 1;
					p1 = new Point(x + leftIndent, rect.Bottom - bottomIndent);
					p2 = new Point(rect.Right - rightIndent, rect.Bottom - bottomIndent);
					p3 = new Point(x + rect.Width / 2, y + topIndent);
					break;
				case ArrowDirection.Down:
					p1 = new Point(x + leftIndent, y + topIndent);
					p2 = new Point(rect.Right - rightIndent, y + topIndent);
					p3 = new Point(x + rect.Width / 2, rect.Bottom - bottomIndent);
					break;
			}

			// create and return the path			
			GraphicsPath gp = new GraphicsPath();
			gp.AddPolygon(new Point[] { p1, p2, p3 });
			return gp;
		}

		private GraphicsPath GetBorderPath(Rectangle rect)
		{
			return GetBorderPath(rect, 0);
		}

		/// <summary>
		/// A RoundFactor of 0 gives a plain rectangle. Any other value, negative ones included,
		/// goes to the rounded path, where values below 1 are treated as 1.
		/// </summary>
		private GraphicsPath GetBorderPath(Rectangle rect, int RoundFactor)
		{
			GraphicsPath gp = new GraphicsPath();
			//Rounded
			if (RoundFactor == 0)
			{
				gp.AddRectangle(rect);
			}
			else
			{
				gp = GetRoundedBorderPath(rect, RoundFactor);
			}
			return gp;
		}

		private GraphicsPath GetRoundedBorderPath(Rectangle rect, int radius)
		{
			return GetRoundedBorderPath(rect, radius, radius, radius, radius);
		}

		/// <summary>
		/// Builds a closed outline whose corner arcs use each radius as the width and height of the
		/// arc's bounding box. A value of 4 therefore gives a 4 by 4 box, a curve of about 2
		/// pixels. Consecutive arcs and lines in one figure are joined by straight lines, and those
		/// joins form the four edges.
		/// </summary>
		private GraphicsPath GetRoundedBorderPath(Rectangle rect, int radiusUpperLeft, int radiusUpperRight, int radiusLowerLeft, int radiusLowerRight)
		{
			// Zero or negative radii become 1. At the two right-hand corners a 1 gives a square
			// corner, as below. At the two left-hand corners a 1 by 1 arc is still added, and it
			// also draws as a square corner.
			if (radiusUpperLeft == 0 || radiusUpperLeft < 0)
			{
				radiusUpperLeft = 1;
			}
			if (radiusUpperRight == 0 || radiusUpperRight < 0)
			{
				radiusUpperRight = 1;
			}
			if (radiusLowerLeft == 0 || radiusLowerLeft < 0)
			{
				radiusLowerLeft = 1;
			}
			if (radiusLowerRight == 0 || radiusLowerRight < 0)
			{
				radiusLowerRight = 1;
			}

			// create and return the path
			int x = rect.X;
			int y = rect.Y;
			int width = rect.Width;
			int height = rect.Height;
			GraphicsPath gp = new GraphicsPath();


			// arc for top-left corner
			gp.AddArc(x, y, radiusUpperLeft, radiusUpperLeft, 180, 90);

			// arc for top-right corner
			if (radiusUpperRight != 1)
			{
				gp.AddArc(x + width - radiusUpperRight, y, radiusUpperRight, radiusUpperRight, 270, 90);
			}
			else
			{
				// A zero-length line at the corner point makes the two joining edges meet at a
				// right angle instead of on a curve.
				gp.AddLine(x + width, y, x + width, y);
			}

			// arc for bottom-right corner
			if (radiusLowerRight != 1)
			{
				gp.AddArc(x + width - radiusLowerRight,
						  y + height - radiusLowerRight,
						  radiusLowerRight, radiusLowerRight, 0, 90);
			}
			else
			{
				gp.AddLine(x + width, y + height,
				x + width, y + height);
			}

			// arc for bottom-left corner
			gp.AddArc(x, y + height - radiusLowerLeft,
						radiusLowerLeft, radiusLowerLeft, 90, 90);

			// close line
			gp.CloseFigure();

			return gp;
		}

		/// <summary>
		/// Same cut-corner outline, except that over the horizontal span of exclude the top edge is
		/// lifted cutSpace pixels above the rectangle, which leaves an opening toward the connected
		/// area. The lift only happens when rect.Y lies within exclude's vertical range; otherwise
		/// the top edge is drawn whole.
		/// </summary>
		private GraphicsPath GetBorderPath(Rectangle rect, Rectangle exclude, float cut)
		{
			if (exclude.IsEmpty)
				return GetBorderPath(rect, cut);

			rect.Width -= 1;
			rect.Height -= 1;

			//points
			List<PointF> plist = new List<PointF>();

			float x1 = rect.X;
			float y1 = rect.Y;
			float x2 = rect.Right;
			float y2 = rect.Bottom;
			float x3 = rect.X + cut;
			float x4 = rect.Right - cut;
			float y3 = rect.Y + cut;
			float y4 = rect.Bottom - cut;

			float cutSpace;
			// cutSpace keeps the lift at least 1 pixel, so the opening still shows when cut is 0.
			if (cut == 0)
				cutSpace = 1;
			else
				cutSpace = cut;

			float borders, borderd;
			// Example: rect (0, 20, 100, 50), exclude (10, 0, 40, 21), cut 1. After the shrink
			// Right is 99 and Bottom is 69, borders is 8 and borderd is 51. The top then runs
			// (1,20), (8,20), (9,19), across to (50,19), then (51,20) and (98,20).
			if (rect.Y >= exclude.Top && rect.Y <= exclude.Bottom)
			{
				borders = exclude.X - 1 - cut;
				borderd = exclude.Right + cut;
				if (x3 <= borders)
				{
					plist.Add(new PointF(x3, y1));
					plist.Add(new PointF(borders, y1));
					plist.Add(new PointF(borders + cut, y1 - cutSpace));
				}
				else
				{
					// When the opening starts too close to the left edge to fit the corner cut and
					// the diagonal, the path steps straight up at exclude.X - 1 instead.
					borders = exclude.X - 1;
					plist.Add(new PointF(borders, y1));
					plist.Add(new PointF(borders, y1 - cutSpace));
				}

				if (x4 > borderd)
				{
					plist.Add(new PointF(borderd - cut, y1 - cutSpace));
					plist.Add(new PointF(borderd, y1));
					plist.Add(new PointF(x4, y1));
				}
				else
				{
					// On the right the same applies: the path steps straight down at
					// exclude.Right.
					borderd = exclude.Right;
					plist.Add(new PointF(borderd, y1 - cutSpace));
					plist.Add(new PointF(borderd, y1));
				}
			}
			else
			{
				plist.Add(new PointF(x3, y1));
				plist.Add(new PointF(x4, y1));
			}

			plist.Add(new PointF(x2, y3));
			plist.Add(new PointF(x2, y4));
			plist.Add(new PointF(x4, y2));
			plist.Add(new PointF(x3, y2));
			plist.Add(new PointF(x1, y4));
			plist.Add(new PointF(x1, y3));

			//make the path
			GraphicsPath gp = new GraphicsPath();

			// Points are joined in list order and the last point back to the first. The list must
			// therefore trace the outline in sequence from the top-left cut.
			for (int i = 1; i < plist.Count; i++)
			{
				gp.AddLine(plist[i - 1], plist[i]);
			}
			gp.AddLine(plist[plist.Count - 1], plist[0]);

			return gp;
		}

		/// <summary>
		/// Octagon with each corner cut off diagonally by cut pixels. Width and Height are reduced
		/// by 1 first so that a 1-pixel pen along Right and Bottom stays inside the original
		/// rectangle. Example: rect (0, 0, 10, 8) with cut 1 runs through (1,0), (8,0), (9,1),
		/// (9,6), (8,7), (1,7), (0,6), (0,1) and back to the start.
		/// </summary>
		private GraphicsPath GetBorderPath(Rectangle rect, float cut)
		{
			rect.Width -= 1;
			rect.Height -= 1;

			GraphicsPath gp = new GraphicsPath();

			gp.AddLine(rect.Left + cut, rect.Top + 0, rect.Right - cut, rect.Top + 0);
			gp.AddLine(rect.Right - cut, rect.Top, rect.Right + 0, rect.Top + cut);
			gp.AddLine(rect.Right + 0, rect.Top + cut, rect.Right + 0, rect.Bottom - cut);
			gp.AddLine(rect.Right + 0, rect.Bottom - cut, rect.Right - cut, rect.Bottom + 0);
			gp.AddLine(rect.Right - cut, rect.Bottom, rect.Left + cut, rect.Bottom + 0);
			gp.AddLine(rect.Left + cut, rect.Bottom, rect.Left + 0, rect.Bottom - cut);
			gp.AddLine(rect.Left + 0, rect.Bottom - cut, rect.Left + 0, rect.Top + cut);
			gp.AddLine(rect.Left + 0, rect.Top + cut, rect.Left + cut, rect.Top + 0);

			return gp;
		}
		/// <summary>
		/// A tick in two strokes around the centre: from 4 left, down to 2 left and 4 below, then
		/// up to 3 right and 5 above. It spans 9 rows, so the box needs at least that much height
		/// to hold it.
		/// </summary>
		private GraphicsPath GetTickPath(Rectangle rect)
		{
			int centerX = rect.X + rect.Width / 2;
			int centerY = rect.Y + rect.Height / 2;
			GraphicsPath gp = new GraphicsPath();
			gp.AddLine(centerX - 4, centerY, centerX - 2, centerY + 4);
			gp.AddLine(centerX - 2, centerY + 4, centerX + 3, centerY - 5);
			return gp;
		}
		/// <summary>
		/// Closed diamond with its points 3 pixels from the centre; the caller fills it rather than
		/// stroking it.
		/// </summary>
		private GraphicsPath GetIndeterminatePath(Rectangle rect)
		{
			int centerX = rect.X + rect.Width / 2;
			int centerY = rect.Y + rect.Height / 2;
			GraphicsPath gp = new GraphicsPath();
			gp.AddLine(centerX - 3, centerY, centerX, centerY - 3);
			gp.AddLine(centerX, centerY - 3, centerX + 3, centerY);
			gp.AddLine(centerX + 3, centerY, centerX, centerY + 3);
			gp.AddLine(centerX, centerY + 3, centerX - 3, centerY);
			return gp;
		}

		#endregion
		#endregion

	}
}
