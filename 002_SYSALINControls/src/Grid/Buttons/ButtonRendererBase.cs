/*
 * Base renderer for ExButton. Initialize stores the button and render type, and the protected
 * helpers use them: GetStringFormat reads the button's keyboard-cue setting. The helpers cover
 * colour blending, text alignment, a split-area separator and arrow, image placement and
 * half-height gradient fills. DrawBackground, DrawBorder, DrawSplitArea, DrawText and SetColors
 * are empty virtual hooks that derived renderers fill in. Until Initialize runs, GetButton returns
 * null.
 */
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Buttons
{
	[TypeConverter(typeof(ButtonRendererObjectConverter))]
	public class ButtonRendererBase
	{
		/// <summary>
		/// Set only by Initialize; GetStringFormat checks it for null before using it.
		/// </summary>
		ExButton button;
		protected SYSALIN.Controls.Common.EnRenderType renderType;
		public virtual void Initialize(ExButton button, SYSALIN.Controls.Common.EnRenderType renderType)
		{
			this.button=button;
			this.renderType = renderType;
		}
		protected ExButton GetButton()
		{
			return button;
		}
		protected virtual void SetColors()
		{
		}
		/// <summary>
		/// Blends each channel as e1 - trunc(e1*alpha) + trunc(e2*alpha), so alpha 0 gives
		/// endPoint1 and alpha 1 gives endPoint2. For example, R 200 and 100 at alpha 0.5 gives 200
		/// - 100 + 50 = 150. The result is always opaque, because the alpha channels of the inputs
		/// are dropped. Alpha is expected in 0..1: values outside can give channels outside 0..255,
		/// which Color.FromArgb rejects.
		/// </summary>
		protected Color InterpolateColor(Color endPoint1, Color endPoint2, double alpha)
		{
			
			int red = endPoint1.R - ((int)(endPoint1.R*alpha)) + ((int)(endPoint2.R * alpha));
			int green = endPoint1.G - ((int)(endPoint1.G*alpha)) + ((int)(endPoint2.G * alpha));
			int blue = endPoint1.B - ((int)(endPoint1.B*alpha)) + ((int)(endPoint2.B * alpha));

			return Color.FromArgb(red,green,blue);
		}


		/// <summary>
		/// The vertical part of the ContentAlignment sets LineAlignment and the horizontal part
		/// sets Alignment, so TopRight gives Near lines with Far text. The caller owns the returned
		/// StringFormat and must dispose it.
		/// </summary>
		protected StringFormat GetStringFormat(ContentAlignment textalign)
		{
			StringFormat stringFormat = new StringFormat();

			switch (textalign)
			{
				case ContentAlignment.TopCenter:
				case ContentAlignment.TopLeft:
				case ContentAlignment.TopRight:
					stringFormat.LineAlignment = StringAlignment.Near;
					break;
				case ContentAlignment.MiddleCenter:
				case ContentAlignment.MiddleLeft:
				case ContentAlignment.MiddleRight:
					stringFormat.LineAlignment = StringAlignment.Center;
					break;
				case ContentAlignment.BottomCenter:
				case ContentAlignment.BottomLeft:
				case ContentAlignment.BottomRight:
					stringFormat.LineAlignment = StringAlignment.Far;
					break;
			}
			switch (textalign)
			{
				case ContentAlignment.TopLeft:
				case ContentAlignment.MiddleLeft:
				case ContentAlignment.BottomLeft:
					stringFormat.Alignment = StringAlignment.Near;
					break;
				case ContentAlignment.TopCenter:
				case ContentAlignment.MiddleCenter:
				case ContentAlignment.BottomCenter:
					stringFormat.Alignment = StringAlignment.Center;
					break;
				case ContentAlignment.MiddleRight:
				case ContentAlignment.BottomRight:
				case ContentAlignment.TopRight:
					stringFormat.Alignment = StringAlignment.Far;
					break;
			}
			
			var button = GetButton();
			// Without an initialized button, the hotkey prefix keeps the StringFormat default.
			if (button != null)
			{
				stringFormat.HotkeyPrefix = button.ShowKeyboardCuesCore ? HotkeyPrefix.Show : HotkeyPrefix.Hide;
			}
			return stringFormat;
		}
		public virtual void DrawBorder(Graphics g, Rectangle rect, ExButton.State state, double alphaHover, int cornerRadius)
		{
		}
		/// <summary>
		/// Draws a two-pixel vertical separator at the split area's left edge, inset 4 pixels at
		/// the top and 6 at the bottom. It then fills a small downward triangle at the centre in
		/// colorLine1. An odd width moves the centre one pixel right: with Left 100 and Width 15, x
		/// is 107 + 1 = 108, giving points (106,y-1), (111,y-1) and (108,y+2).
		/// </summary>
		protected void DrawLineAndTriangle(Graphics g, Rectangle rectSplit, double alphaHover, ExButton.State state, Color colorLine1, Color colorLine2)
		{
			using (Pen penDark = new Pen(colorLine1))
				g.DrawLine(penDark,rectSplit.Left,rectSplit.Top+4,rectSplit.Left,rectSplit.Bottom-6);
			using (Pen pen = new Pen(colorLine2))
				g.DrawLine(pen,rectSplit.Left+1,rectSplit.Top+4,rectSplit.Left+1,rectSplit.Bottom-6);
			Point centerPoint = new Point(System.Convert.ToInt32(rectSplit.Left + rectSplit.Width/2), System.Convert.ToInt32(rectSplit.Top + rectSplit.Height/2));
			centerPoint.X += rectSplit.Width%2;
			Point[] trianglePoints = new Point[]
				{
					new Point(centerPoint.X-2,centerPoint.Y-1),
					new Point(centerPoint.X+3,centerPoint.Y-1),
					new Point(centerPoint.X,centerPoint.Y+2)
				};
			using (SolidBrush triangleBrushLight = new SolidBrush(colorLine1))
				g.FillPolygon(triangleBrushLight,trianglePoints);
		}
		public virtual void DrawSplitArea(Graphics g, Rectangle rectSplit, double alphaHover, ExButton.State state)
		{
		}
		public virtual void DrawText(Graphics g, 
						string text, 
						Font font, 
						Color foreColor, 
						ContentAlignment textAlign, 
						Rectangle rect,
						double alphaHover, 
						bool enabled,
						ExButton.State state)
		{
		}
		/// <summary>
		/// Places the image inside a width by height area whose origin is 0,0. imageOffset acts as
		/// padding from the aligned edges: it is added for left and top placement and subtracted
		/// for right and bottom placement. For example, width 100, an image 16 wide and X offset 4
		/// at TopRight give x = 100 - 4 - 16 = 80. A null image draws nothing.
		/// </summary>
		public virtual void DrawImage(Graphics g, 
						Image image,
						Size imageSize, 
						int width, 
						int height, 
						ContentAlignment align, 
						Point imageOffset, 
						double alphaHover)
		{
			if (image==null)
				return;
			int padding1 = imageOffset.X;
			int padding2 = imageOffset.Y;
			Rectangle imgRect = new Rectangle(padding1,padding2,imageSize.Width,imageSize.Height);
			// TopLeft keeps the rectangle built above, and any alignment not listed also falls
			// back to it.
			switch (align)
			{
				case ContentAlignment.TopLeft:
					break;
				case ContentAlignment.TopCenter:
					imgRect = new Rectangle((padding1)+(width/2-(imageSize.Width/2)),padding2,imageSize.Width,imageSize.Height);
					break;
				case ContentAlignment.TopRight:
					imgRect = new Rectangle(width-padding1-imageSize.Width,padding2,imageSize.Width,imageSize.Height);
					break;
				case ContentAlignment.MiddleLeft:
					imgRect = new Rectangle(padding1,(padding2)+(height/2-(imageSize.Height/2)),imageSize.Width,imageSize.Height);
					break;
				case ContentAlignment.MiddleCenter:
					imgRect = new Rectangle(padding1+(width/2-(imageSize.Width/2)),padding2+(height/2-(imageSize.Height/2)),imageSize.Width,imageSize.Height);
					break;
				case ContentAlignment.MiddleRight:
					imgRect = new Rectangle(width-padding1-imageSize.Width,height/2-(imageSize.Height/2),imageSize.Width,imageSize.Height);
					break;
				case ContentAlignment.BottomLeft:
					imgRect = new Rectangle(padding1,height-padding2-imageSize.Height,imageSize.Width,imageSize.Height);
					break;
				case ContentAlignment.BottomCenter:
					imgRect = new Rectangle((padding1)+(width/2-imageSize.Width/2),height-padding2-imageSize.Height,imageSize.Width,imageSize.Height);
					break;
				case ContentAlignment.BottomRight:
					imgRect = new Rectangle(width-padding1-imageSize.Width,height-padding2-imageSize.Height,imageSize.Width,imageSize.Height);
					break;
			}
			g.DrawImage(image,imgRect);
		}
		/// <summary>
		/// Fills either the upper or the lower half of clientRect with a vertical gradient. The
		/// radius goes to the first two RoundRect arguments for the upper half and to the last two
		/// for the lower half. With height 21, halfSize is 10: the upper rectangle is 11 tall and
		/// overlaps the lower one, which starts at Y+10 and is 10 tall.
		/// </summary>
		protected virtual void FillPart(Graphics g, Color backColor1, Color backColor2, Rectangle clientRect, bool upper, int cornerRadius)
		{
			int top = cornerRadius;
			int bottom = 0;
			if (!upper)
			{
				top = 0;
				bottom = cornerRadius;
			}
			int halfSize = (clientRect.Height/2);
			Rectangle rect = (upper ?
				new Rectangle(clientRect.X,clientRect.Y,clientRect.Width-1,halfSize+1):
				new Rectangle(clientRect.X,clientRect.Y+halfSize,clientRect.Width-1,halfSize));
			// Draws the seam line in backColor1 first, so the gradient fill is painted over it
			// wherever the path covers.
			using (Pen penLine = new Pen(backColor1))
				g.DrawLine(penLine,clientRect.X+1,clientRect.Y+halfSize,clientRect.X+clientRect.Width-1,clientRect.Y+halfSize);
			using (GraphicsPath path = GraphicUtil.RoundRect(rect,top,top,bottom,bottom))
				using (LinearGradientBrush gradientRect = new LinearGradientBrush(path.GetBounds(),backColor1,backColor2,LinearGradientMode.Vertical))
					g.FillPath(gradientRect,path);
		}
		public virtual void DrawBackground(Graphics g, Rectangle rect, ExButton.State state, double alphaHover, int cornerRadius)
		{

		}
	}
}
