/*
 * Draws one hyperlink, with an optional image and its text, in link styling. Both Paint overloads
 * follow the same steps. They build a typographic, vertically centred string format that trims
 * with an ellipsis, and choose underline from the underline mode and the hover flag. They then
 * choose the text colour and draw the text only when its bounds are wider than one pixel. The
 * first overload reads everything from a HyperlinkDescription whose Bounds and BoundsImage the
 * caller has already laid out. The second takes each value as a parameter and never draws an
 * image.
 */
using System.Drawing;
using SYSALIN.Controls.Grid.Data;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Columns;

namespace SYSALIN.Controls.Grid.Buttons
{
    public class HyperLinkPainter
    {
        
        public static void Paint(Graphics g, HyperlinkDescription linkDescription, bool hover, StringAlignment stringAlignment)
        {
            // Paint image if exists
            if (!linkDescription.BoundsImage.IsEmpty)
            {
                // The image is skipped while BoundsImage is empty, for example when layout has not
                // yet given the link an image rectangle.
                g.DrawImage(linkDescription.Image,linkDescription.BoundsImage);
            }

            // Stringformat for text
            StringFormat stringFormat = new StringFormat(StringFormat.GenericTypographic);
            // EllipsisCharacter trimming ends text that does not fit with an ellipsis at the
            // nearest character.
            stringFormat.Trimming = StringTrimming.EllipsisCharacter;
            stringFormat.LineAlignment = StringAlignment.Center;
            stringFormat.Alignment = stringAlignment;

            if (!linkDescription.WordWrap)
            {
                // Without wrapping the text stays on one line, so a text wider than its bounds is
                // cut off by the ellipsis trimming above.
                stringFormat.FormatFlags |= StringFormatFlags.NoWrap;
            }
                      
            //Font
            FontStyle fontStyle = FontStyle.Regular;            
            // Always underlines in every state. OnHover underlines only while hover is true. Any
            // other mode leaves the font regular.
            if (linkDescription.LinkUnderline == EnLinkUnderline.Always)
            {
                fontStyle = FontStyle.Underline;
            }
            else if (linkDescription.LinkUnderline == EnLinkUnderline.OnHover)
            {
                if (hover)
                {
                    fontStyle = FontStyle.Underline;
                }
            }
            Font font = new Font(linkDescription.LinkFont, fontStyle);
            Color foreColor = linkDescription.LinkColor;
            // Hover is checked last, so it wins over visited, which wins over the normal colour; a
            // visited link under the mouse gets LinkColorHover.
            if (linkDescription.LinkVisited)
            {
                foreColor = linkDescription.LinkColorVisited;
            }
            
            if (hover)
            {
                foreColor = linkDescription.LinkColorHover;
            }
            
            using (SolidBrush foreColorBrush = new SolidBrush(foreColor))
            {

                // Dont print text in empty columns (width == 1)
                if (linkDescription.Bounds.Width > 1)
                {
                    g.DrawString(linkDescription.Text, font, foreColorBrush, linkDescription.Bounds, stringFormat);                    
                }
            }
        }                

        /// <summary>
        /// Same underline, colour and width rules as the overload above, but every value is passed
        /// in directly and no image is drawn.
        /// </summary>
        public static void Paint(Graphics g, Rectangle bounds, Font font,EnLinkUnderline linkUnderline, bool hover,
            bool visited, Color linkColor, Color linkColorHover, Color linkColorVisited, StringAlignment stringAlignment,
            string text, bool wordWrap)
        {
            // Stringformat for text
            StringFormat stringFormat = new StringFormat(StringFormat.GenericTypographic);
            stringFormat.Trimming = StringTrimming.EllipsisCharacter;
            stringFormat.LineAlignment = StringAlignment.Center;
            stringFormat.Alignment = stringAlignment;

            if (!wordWrap)
            {
                stringFormat.FormatFlags |= StringFormatFlags.NoWrap;
            }
          
            //Font
            FontStyle fontStyle = FontStyle.Regular;
            if (linkUnderline == EnLinkUnderline.Always)
            {
                fontStyle = FontStyle.Underline;
            }
            else if (linkUnderline == EnLinkUnderline.OnHover)
            {
                if (hover)    
                {
                    fontStyle = FontStyle.Underline;
                }
            }
            Font fontX = new Font(font, fontStyle);
            Color foreColor = linkColor;
            if (visited)
            {
                foreColor = linkColorVisited;
            }
                        
            if (hover) foreColor = linkColorHover;
            
            using (SolidBrush foreColorBrush = new SolidBrush(foreColor))
            {

                // Dont print text in empty columns (width == 1)
                if (bounds.Width > 1)
                {
                    g.DrawString(text, fontX, foreColorBrush, bounds, stringFormat);
                }
            }
        }        
    }
}
