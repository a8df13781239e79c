/*
 * Builds a font element from a markup node. It starts from the font it inherits, applies any
 * fontname, bold, underline, italic and fontsize attributes, and sets the fore color from
 * forecolor. The FontName, FontBold and FontSize properties rebuild Font whenever a new value
 * differs from the current one.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	using System.Xml;
    using System.Drawing;
	
	/// <summary>
	/// Summary description for FontElement.
	/// </summary>
    internal class FontElement : BaseElement
    {
        public FontElement()
        {
        }

        public override void Initialize(XmlNode node)
        {
            // Base initialization runs first, so the Font read below is whatever the base leaves
            // in place after handling the node.
            base.Initialize(node);

            // Starts from the inherited font's name, size and style, so bold, italic or underline
            // set on the parent are carried over unless they are changed here.
            Font BaseFont = Font;

            FontStyle newFontStyle = BaseFont.Style;
            string newFontName = BaseFont.Name;
            float newFontSize = BaseFont.Size;

            XmlAttribute tempAttribute = node.Attributes["fontname"];
            if (tempAttribute != null)
            {
                newFontName = tempAttribute.Value;
            }
            tempAttribute = node.Attributes["bold"];
            if (tempAttribute != null)
            {
                // bool.Parse accepts only "true" or "false", in any case and with surrounding
                // white space; any other text throws FormatException. Example: an inherited Bold |
                // Italic with bold="false" gives Italic.
                if (bool.Parse(tempAttribute.Value))
                {
                    newFontStyle |= FontStyle.Bold;
                }
                else
                {
                    newFontStyle &= ~FontStyle.Bold;
                }
            }
            tempAttribute = node.Attributes["underline"];
            if (tempAttribute != null)
            {
                if (bool.Parse(tempAttribute.Value))
                {
                    newFontStyle |= FontStyle.Underline;
                }
                else
                {
                    newFontStyle &= ~FontStyle.Underline;
                }
            }
            tempAttribute = node.Attributes["italic"];
            if (tempAttribute != null)
            {
                if (bool.Parse(tempAttribute.Value))
                {
                    newFontStyle |= FontStyle.Italic;
                }
                else
                {
                    newFontStyle &= ~FontStyle.Italic;
                }
            }
            tempAttribute = node.Attributes["fontsize"];
            if (tempAttribute != null)
            {
                // float.Parse uses the current culture, so the decimal separator must match it;
                // for example, "9.5" fails under a culture that uses a comma. Non-numeric text
                // throws.
                newFontSize = float.Parse(tempAttribute.Value);
            }

            // All attribute results meet in the single Font built here, so any missing attribute
            // keeps the inherited value.
            Font = new Font(newFontName, newFontSize, newFontStyle);

            tempAttribute = node.Attributes["forecolor"];
            if (tempAttribute != null)
            {
                // An empty or unrecognized color string gives Color.Empty.
                ForeColor = Utilities.GetColorFromString(tempAttribute.Value);
            }

        }

		public string FontName
		{
			get
			{
				return Font.Name;
			}
			set
			{
				if (value != Font.Name)
				{
					// The two-argument Font constructor uses regular style, so a name change drops
					// bold, italic and underline.
					Font = new Font(value, Font.Size);
				}
			}
		}

        public bool FontBold
        {
            get
            {
                return Font.Bold;
            }
            set
            {
                if(value != Font.Bold) 
                {
                    // The new font has only Bold or Regular style; italic, underline and strikeout
                    // from the old font are not carried over.
                    Font = new Font(FontName, Font.Size, value ? FontStyle.Bold : FontStyle.Regular);
                }
            }
        }

        public float FontSize
        {
            get
            {
                return Font.Size;
            }
            set
            {
                if(value != Font.Size) 
                {
                    // Only the bold flag survives a size change; other style flags are reset to
                    // regular.
                    if(FontBold) 
                    {
                        Font = new Font(FontName, value, FontStyle.Bold);
                    } 
                    else 
                    {
                        Font = new Font(FontName, value, FontStyle.Regular);
                    }
                }
            }
        }
	}
}
