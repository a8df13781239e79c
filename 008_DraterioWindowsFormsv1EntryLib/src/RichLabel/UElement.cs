/*
 * A decorator element whose font is its inherited font with underline added.
 */
using System.Drawing;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	internal class UElement : DecoratorElement
	{
		public UElement() : base()
		{
		}

		public override Font Font
		{
			get
			{
				Font baseFont = base.Font;

				// The underlined font, keeping bold and italic, is stored back through base.Font,
				// so later reads return it unchanged.
				if (!baseFont.Underline)
				{
					FontStyle fontStyle = FontStyle.Underline;

					if (baseFont.Bold)
						fontStyle = fontStyle | FontStyle.Bold;

					if (baseFont.Italic)
						fontStyle = fontStyle | FontStyle.Italic;

					base.Font = new Font(baseFont, fontStyle);
				}
				
				return base.Font;
			}

			set
			{
				base.Font = value;
			}
		}

	}
}
