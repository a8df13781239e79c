/*
 * Shows a cell's text as a link. The underline mode and colors come from the parent column when it
 * is a TreeListHyperlinkColumn; otherwise the link is underlined on hover and drawn in blue. A
 * mouse hover sets a flag and repaints only the cell's bounds, so Paint draws the hover look, and
 * leaving the cell clears the flag again. A click is passed to the column's OnCellClick, so the
 * column decides what a click does.
 */
using SYSALIN.Controls.Grid;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Columns;
using System.Drawing;
using SYSALIN.Controls.Grid.Buttons;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Cells
{
    /// <summary>
    /// A cell that displays a hyperlink like caption
    /// </summary>
    public class HyperlinkCell : TreeListCell
    {
        private string url;
        /// <summary>
        /// Left edge of the text from the last Paint: the cell's left edge plus 3, plus the
        /// indention and the expansion width.
        /// </summary>
        private int xPosText;
        /// <summary>
        /// True between OnMouseHover and OnMouseLeave. Paint passes it to the painter, which then
        /// uses the hover color and hover underline.
        /// </summary>
        private bool hover;

        public HyperlinkCell()
        {
        }

        /// <summary>
        /// Creates a new instance of a <code>HyperlinkCell</code>
        /// </summary>
        /// <param name="text"></param>
        /// <param name="url"></param>
        public HyperlinkCell(string text, string url)
            : this()
        {
            this.Value = text;
            this.url = url;
        }

        public string Url
        {
            get { return url; }
            set { url = value; }
        }

        /// <summary>
        /// Defines if the hyperlink is underlined
        /// </summary>
        public EnLinkUnderline LinkUnderline
        {
            get
            {
                // Link style comes from the column, so every cell of one hyperlink column looks
                // the same. A cell in any other column type falls back to OnHover underlining.
                TreeListHyperlinkColumn col = this.ParentColumn as TreeListHyperlinkColumn;
                if (col != null)
                {
                    return col.LinkUnderline;
                }
                else
                    return EnLinkUnderline.OnHover;
            }
        }

        /// <summary>
        /// Defines the color of the hyperlink
        /// </summary>
        public Color LinkColor
        {
            get
            {
                TreeListHyperlinkColumn col = this.ParentColumn as TreeListHyperlinkColumn;
                if (col != null)
                {
                    return col.LinkColor;
                }
                else
                    return System.Drawing.Color.Blue;
            }
        }

        internal Color LinkColorHover
        {
            get
            {
                // Without a hyperlink column the hover color equals the normal default of blue, so
                // hovering changes only the underline.
                TreeListHyperlinkColumn col = this.ParentColumn as TreeListHyperlinkColumn;
                if (col != null)
                {
                    return col.LinkColorHover;
                }
                else
                    return System.Drawing.Color.Blue;
            }
        }

        /// <summary>
        /// Called when the cell is clicked
        /// </summary>
        /// <param name="e"></param>
        public override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            // The column, not the cell, handles the click. In any other column type the click
            // reaches only the base handler.
            TreeListHyperlinkColumn col = this.ParentColumn as TreeListHyperlinkColumn;
            if (col != null)
            {
                col.OnCellClick(this);
            }
        }

        public override void OnMouseHover(MouseEventArgs e)
        {
            base.OnMouseHover(e);
            this.hover = true;
            // Only this cell is repainted to show the hover look, and the cursor becomes a hand
            // while it is over the link.
            this.TreeListView.Invalidate(this.Bounds);
            Cursor.Current = Cursors.Hand;
        }

        public override void OnMouseLeave(MouseEventArgs e)
        {
            base.OnMouseLeave(e);
            // The flag is cleared before invalidating, so the repaint draws the normal link color.
            this.hover = false;
            this.TreeListView.Invalidate(this.Bounds);
        }

		public override void Paint(Graphics g, Font font, SolidBrush textBrush, System.Drawing.Rectangle bounds, int indention, int expansionWidth)
        {
            // Example: bounds.Left 100, indention 16 and expansionWidth 12 give a text start of
            // 131. The rectangle r runs from there to the right edge, starting one pixel below the
            // top.
            xPosText = bounds.Left + 3 + indention + expansionWidth;
            Rectangle r = Rectangle.FromLTRB(xPosText, bounds.Top + 1, bounds.Right, bounds.Bottom);
            StringAlignment align = ParentColumn.AlignCellHorizontal;

            // bounds, font, link underline, hover, pressed, link color, link color hover, link color pressed, text alignment, text, is disabled 
            HyperLinkPainter.Paint(g, r, font, LinkUnderline, hover, false, LinkColor, LinkColorHover, LinkColor, align, this.Text, false);
        }
    }
}
