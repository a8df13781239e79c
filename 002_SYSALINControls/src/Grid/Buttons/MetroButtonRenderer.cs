/*
 * Paints a Metro-style button on top of ButtonRendererBase in four parts: background, border,
 * split area and text. Each method picks its colours from the protected colour fields by
 * ExButton.State and fades them by alphaHover. ApplyColorScheme overwrites the hover and pressed
 * colours for a MetroScheme, and later draw calls pick up the new values. It leaves the normal
 * border, the normal background, the text and the split colours as they are. ButtonCell calls
 * DrawBackground, then DrawBorder, then DrawText, so the border lies over the fill and the text
 * lies over both.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Security.Permissions;
using SYSALIN.Controls.Grid.Render;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Buttons
{
	public class MetroButtonRenderer : ButtonRendererBase
	{
		/// <summary>
		/// Outer border colour in the Normal state; in every other state the border fades from this
		/// colour toward borderColorHover by alphaHover.
		/// </summary>
		protected Color borderColor = Color.FromArgb(127, 127, 127);
		protected Color borderColorHover = Color.FromArgb(255, 163, 26);
		protected Color borderColorPressed = Color.FromArgb(255, 163, 26);

		protected Color borderColorInnerPressed = Color.FromArgb(255, 193, 100);
		/// <summary>
		/// Colour of the inner ring drawn only in Hover and HoverSplit; it fades in from
		/// backColorFrom as alphaHover grows.
		/// </summary>
		protected Color borderColorInnerHover = Color.FromArgb(179, 107, 0);

		protected Color splitColor = Color.FromArgb(127, 127, 127);
		protected Color splitColorEnd = Color.FromArgb(255, 255, 255);

		/// <summary>
		/// Text colours used only when the caller passes an empty foreColor: textColorStart
		/// normally, and textColorEnd (white) in the Pressed state so the text stands out on the
		/// darker pressed gradient.
		/// </summary>
		protected Color textColorStart = Color.Black;
		protected Color textColorEnd = Color.White;

		/// <summary>
		/// Top and bottom of the vertical gradient used for every state except Pressed, so hovering
		/// does not change the fill.
		/// </summary>
		protected Color backColorFrom = Color.FromArgb(252, 252, 252);
		protected Color backColorTo = Color.FromArgb(235, 235, 235);

		/// <summary>
		/// Pressed gradient; DrawBackground swaps it in only when the state is Pressed.
		/// </summary>
		protected Color backColorPressedFrom = Color.FromArgb(252, 214, 159);
		protected Color backColorPressedTo = Color.FromArgb(235, 159, 44);

		/// <summary>
		/// Calls the base first and then draws the text itself. A disabled button always gets
		/// SystemColors.GrayText, even if foreColor is set. An enabled button uses foreColor, or a
		/// state-based colour when foreColor is Color.Empty.
		/// </summary>
		public override void DrawText(Graphics g, string text, Font font, Color foreColor, ContentAlignment textAlign, Rectangle rect, double alphaHover, bool enabled, ExButton.State state)
		{
			base.DrawText(g, text, font, foreColor, textAlign, rect, alphaHover, enabled, state);

			StringFormat format = GetStringFormat(textAlign);

			Rectangle rectText = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height);

			Color colorText = SystemColors.GrayText;

			if (enabled)
			{
				// Color.Empty means no colour was given, so the renderer chooses between its dark
				// and light text colour by state.
				if (foreColor.IsEmpty)
				{
					colorText = (state == ExButton.State.Pressed) ? textColorEnd : textColorStart;
				}
				else
				{
					colorText = foreColor;
				}
			}
			using (SolidBrush brush = new SolidBrush(colorText))
			{
				g.DrawString(text, font, brush, rectText, format);
			}
		}

		/// <summary>
		/// In the Pressed state the line and triangle fade from splitColor toward white by
		/// alphaHover. In other states both ends of the fade are splitColor, so hover does not
		/// change their colour.
		/// </summary>
		public override void DrawSplitArea(Graphics g, Rectangle rectSplit, double alphaHover, ExButton.State state)
		{
			base.DrawSplitArea(g, rectSplit, alphaHover, state);
			Color colorEnd = (state == ExButton.State.Pressed) ? Color.White : splitColor;
			Color colorStart = InterpolateColor(splitColor, colorEnd, alphaHover);
			DrawLineAndTriangle(g, rectSplit, alphaHover, state, colorStart, Color.Transparent);
		}

		/// <summary>
		/// Shrinks the rectangle by one pixel in width and height so the path's right and bottom
		/// edges land on the last pixel inside rect. For example, a 100x24 rect at the origin gives
		/// a path spanning 0..99 by 0..23. DrawBorder uses the same shrink, so the fill and the
		/// outline line up.
		/// </summary>
		public override void DrawBackground(Graphics g, Rectangle rect, ExButton.State state, double alphaHover, int cornerRadius)
		{
			Rectangle rectBack = rect;
			rectBack.Width -= 1;
			rectBack.Height -= 1;

			GraphicsPath path = GraphicUtil.RoundRect(rectBack, cornerRadius, cornerRadius, cornerRadius, cornerRadius);

			Color baseFrom = backColorFrom;
			Color baseTo = backColorTo;

			if (state == ExButton.State.Pressed)
			{
				baseFrom = backColorPressedFrom;
				baseTo = backColorPressedTo;
			}

			using (LinearGradientBrush brush = new LinearGradientBrush(rectBack, baseFrom, baseTo, LinearGradientMode.Vertical))
			{
				g.FillPath(brush, path);
			}
			// The path is not in a using block, so it is released here after the fill.
			path.Dispose();
		}

		/// <summary>
		/// Uses the same one-pixel shrink as DrawBackground. In Hover and HoverSplit it first draws
		/// an inner ring, then draws the outer border on top. The outer border keeps borderColor
		/// only in the Normal state; Pressed and the hover states fade toward borderColorHover by
		/// alphaHover.
		/// </summary>
		public override void DrawBorder(Graphics g, Rectangle rect, ExButton.State state, double alphaHover, int cornerRadius)
		{
			Rectangle rectBack = rect;
			rectBack.Width -= 1;
			rectBack.Height -= 1;

			Color colorInnerBorder = borderColorInnerPressed;

			if (state == ExButton.State.Hover || state == ExButton.State.HoverSplit)
			{
				colorInnerBorder = InterpolateColor(backColorFrom, borderColorInnerHover, alphaHover);


				// The inner ring takes its rectangle from GraphicUtil.GetRectangle with 1, and a
				// corner radius one less than the outer border.
				Rectangle rectHover = GraphicUtil.GetRectangle(rectBack, 1);
				using (GraphicsPath pathInnerBorder = GraphicUtil.RoundRect(rectHover, cornerRadius - 1))
				{
					using (Pen penInnerBorder = new Pen(colorInnerBorder))
					{
						g.DrawPath(penInnerBorder, pathInnerBorder);
					}
				}
			}

			using (GraphicsPath path = GraphicUtil.RoundRect(rectBack, cornerRadius))
			{

				Color colorBorder;
				if (state == ExButton.State.Normal)
					colorBorder = borderColor;
				else
					colorBorder = InterpolateColor(borderColor, borderColorHover, alphaHover);

				using (Pen pen = new Pen(colorBorder, 1f))
				{
					g.DrawPath(pen, path);
				}
			}
		}

		/// <summary>
		/// Overwrites the hover border, the inner rings and the pressed gradient for Orange, Blue,
		/// Red or Black; Orange restores the field initial values. Custom, or any other value,
		/// leaves every field unchanged. Colours set here take effect at the next paint.
		/// </summary>
		public virtual void ApplyColorScheme(MetroScheme metroColorScheme)
		{
			switch (metroColorScheme)
			{
				case MetroScheme.Orange:
					{
						borderColorHover = Color.FromArgb(255, 163, 26);
						borderColorPressed = Color.FromArgb(255, 163, 26);

						borderColorInnerPressed = Color.FromArgb(255, 193, 100);
						borderColorInnerHover = Color.FromArgb(179, 107, 0);

						backColorPressedFrom = Color.FromArgb(252, 214, 159);
						backColorPressedTo = Color.FromArgb(235, 159, 44);
						break;
					}
				case MetroScheme.Blue:
					{
						borderColorHover = Color.FromArgb(70, 100, 200);
						borderColorPressed = Color.FromArgb(31, 77, 154);

						borderColorInnerPressed = Color.FromArgb(255, 193, 100);
						borderColorInnerHover = Color.FromArgb(19, 64, 109);

						backColorPressedFrom = Color.FromArgb(70, 100, 200);
						backColorPressedTo = Color.FromArgb(31, 77, 154);
						break;
					}
				case MetroScheme.Red:
					{
						borderColorHover = Color.FromArgb(200, 100, 70);
						borderColorPressed = Color.FromArgb(154, 77, 33);

						borderColorInnerPressed = Color.FromArgb(100, 193, 255);
						borderColorInnerHover = Color.FromArgb(109, 64, 19);

						backColorPressedFrom = Color.FromArgb(200, 100, 70);
						backColorPressedTo = Color.FromArgb(154, 77, 33);
						break;
					}
				case MetroScheme.Black:
					{
						borderColorHover = Color.FromArgb(122, 122, 122);
						borderColorPressed = Color.FromArgb(222, 222, 222);

						borderColorInnerPressed = Color.FromArgb(122, 122, 122);
						borderColorInnerHover = Color.FromArgb(88, 88, 88);

						backColorPressedFrom = Color.FromArgb(188, 188, 188);
						backColorPressedTo = Color.FromArgb(88, 88, 88);
						break;
					}
			}
		}
	}
}
