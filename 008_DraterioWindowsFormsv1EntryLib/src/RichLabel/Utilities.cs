/*
 * Static helpers for the rich-label elements: rebuilding a FontStyle from a font's flags, reading
 * a color from text, and keeping only the digits of a string.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;

	/// <summary>
	/// Summary description for Utilities.
	/// </summary>
	internal class Utilities
	{
		public Utilities()
		{
		}

		public static FontStyle GetFontStyle(Font font)
		{
			// Starts from Regular and ORs in each flag the font reports, so a bold italic font
			// yields Bold | Italic.
			FontStyle style = FontStyle.Regular;
			if (font.Bold)
			{
				style |= FontStyle.Bold;
			}
			
			if (font.Underline)
			{
				style |= FontStyle.Underline;
			}
			
			if (font.Italic)
			{
				style |= FontStyle.Italic;
			}
			
			if (font.Strikeout)
			{
				style |= FontStyle.Strikeout;
			}
			return style;
		}

		public static Color GetColorFromString(string color)
		{
            ColorConverter colorConverter = null;
            Color colorResult = Color.Empty;

            // Null, empty, or text that ColorConverter cannot read all yield Color.Empty rather
            // than throwing; "Red" yields the named color.
            if (color != null && color.Length > 0)
			{
                colorConverter = new ColorConverter();
                if (colorConverter.IsValid(color))
                {
                    colorResult = (Color)colorConverter.ConvertFromString(color);
                }
			}
            return colorResult;
		}

		public static string GetNumberFromString(string stringValue)
		{
			string numberResult = string.Empty;
			if (stringValue != null && stringValue.Length > 0)
			{
				// Keeps every digit and drops everything else, so "12px" gives "12" and "-3.5"
				// gives "35". Null or empty input gives an empty string.
				for (int index = 0; index < stringValue.Length; index++)
				{
					if (Char.IsDigit(stringValue[index]))
						numberResult += stringValue[index];
				}
			}
			return numberResult;
		}
	}
}
