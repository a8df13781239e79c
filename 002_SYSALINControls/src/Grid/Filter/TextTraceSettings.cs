/*
 * Holds the colors, padding and comparison used to mark where a filter string occurs in a cell's
 * text, and Render fills that spot behind the text.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Filter {
    public class TextTraceSettings {
        private Color backColor1 = Color.FromArgb(255, 255, 188);
        private Color backColor2 = Color.FromArgb(255, 255, 188);
        private Padding padding = new Padding(2);
        /// <summary>
        /// Matching defaults to case-insensitive ordinal. Both back colors start as the same pale
        /// yellow, so the default fill is solid.
        /// </summary>
        private StringComparison comparisonMethod = StringComparison.OrdinalIgnoreCase;
        public Color BackColor1 {
            get {
                return backColor1;
            }
            set {
                backColor1 = value;
            }
        }
        public Color BackColor2 {
            get {
                return backColor2;
            }
            set {
                backColor2 = value;
            }
        }
        public Padding Padding {
            get {
                return padding;
            }
            set {
                padding = value;
            }
        }
        public StringComparison ComparisonMethod {
            get {
                return comparisonMethod;
            }
            set {
                comparisonMethod = value;
            }
        }
        /// <summary>
        /// Only the first match is filled. Its bounds are measured with the same font, rectangle
        /// and format as the cell text, then adjusted by the negated Padding through
        /// GraphicUtil.GetRectangle before the horizontal gradient fill. The caller's StringFormat
        /// keeps the measurable ranges set here. A text without a match draws nothing.
        /// </summary>
        public virtual void Render(Graphics g, String text, Font cellFont, StringFormat sf, RectangleF cellRect, String filterValue) {
            Int32 start = text.IndexOf(filterValue, ComparisonMethod);
            if (start > -1) {                
                CharacterRange[] ranges = new CharacterRange[] { new CharacterRange(start, filterValue.Length) };
                sf.SetMeasurableCharacterRanges(ranges);
                Region[] reg = g.MeasureCharacterRanges(text, cellFont, cellRect, sf);
                RectangleF bounds = reg[0].GetBounds(g);
                Rectangle r = GraphicUtil.GetRectangle(Rectangle.Round(bounds), -Padding.Left, -Padding.Right, -Padding.Top, -Padding.Bottom);
                using (Brush b = new System.Drawing.Drawing2D.LinearGradientBrush(r, BackColor1, BackColor2, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)) {
                    g.FillRectangle(b, r);
                }
            }
        }
    }
}
