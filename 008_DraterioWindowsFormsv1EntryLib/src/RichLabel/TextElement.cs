/*
 * Leaf element for a single run of text. It takes its text from an XML node, sizes its Bounds to
 * fit the text on one unwrapped line, and paints the text with its own string format. It can also
 * draw an underline itself and align the text to the right.
 */
using System;
using System.Drawing;
using System.Xml;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	internal class TextElement : BaseElement
	{
		public TextElement()
		{
			SizingMode = SizingMode.Fixed;
		}

		public override void Initialize(XmlNode node)
		{
			// InnerText joins the text of all descendant nodes, so any markup nested in the node
			// is flattened.
			Text = node.InnerText;
		}

		/// <summary>
		/// When Text is null or empty, Bounds is left as it was.
		/// </summary>
		protected internal override void CalculateLayout(Graphics g)
		{
			if (Text != null && Text.Length > 0)
			{
				int width = 0;
				int height = 0;

				// Make sure the string is not broken up
				StringFormat sf = new StringFormat(StringFormat.GenericTypographic);
				// A copy, so changing these flags affects only this one use (under Mono
				// GenericTypographic is one shared object, which its text boxes draw with too).
				sf.Trimming = sf.Trimming;
				sf.FormatFlags |= StringFormatFlags.NoWrap;
				// With NoWrap the text measures as one line. With MeasureTrailingSpaces its
				// trailing spaces add to the width, so runs placed next to each other keep their
				// spacing.
				sf.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;

				SizeF size = g.MeasureString(Text, Font, new Point(0, 0), sf);
				width = (int)size.Width;
				// The measured size is truncated and one pixel is added to the height. For
				// example, 40.7 by 15.6 gives a width of 40 and a height of 16.
				height = (int)size.Height + 1;

				Bounds = Rectangle.FromLTRB(0, 0, width, height);
			}
		}

		/// <summary>
		/// Left empty, so a text element paints no background of its own.
		/// </summary>
		protected internal override void OnPaintBackground(Graphics g)
		{

		}

		protected override void OnInternalPaint(Graphics g)
		{
			// Uses the same flags as the measurement, so the drawn text fits the size from
			// CalculateLayout. The text is also centered vertically within the bounds.
			StringFormat sf = new StringFormat(StringFormat.GenericTypographic);
			sf.Trimming = sf.Trimming;
			sf.FormatFlags |= StringFormatFlags.NoWrap;
			sf.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;
			sf.LineAlignment = StringAlignment.Center;
			using (Brush brush = new SolidBrush(ForeColor))
			{
				string text = Text;
				Font font = this.Font;
				Rectangle bounds = ClientRectangle;
				bool createdFont = false;

				// Inside a DecoratorElement the underline is drawn as a line across the element's
				// full width at the bottom pixel row, and the text is drawn with a copy of the
				// font without underline. createdFont makes sure only that copy is disposed, never
				// the element's own Font.
				if (Parent is DecoratorElement && font.Underline)
				{
					font = new Font(font, Utilities.GetFontStyle(font) & ~FontStyle.Underline);
					createdFont = true;
					using (Pen pen = new Pen(ForeColor, 1f))
					{
						g.DrawLine(pen, bounds.X, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1);
					}
				}

				// Right-to-left hosts and Far alignment both right-align the text. For the
				// right-most element the text is trimmed, so spaces at its ends don't push the
				// visible characters away from the right edge.
				if ((HostControl.RightToLeft == RightToLeft.Yes) ||
					(HAlign == ElementAlignment.Far)
					)
				{
					sf.Alignment = StringAlignment.Far;
					if (RightMost)
					{
						text = text.Trim();
					}
				}

				g.DrawString(text, font, brush, bounds, sf);

				if (createdFont)
				{
					font.Dispose();
				}
			}
		}
	}
}
