/*
 * Paints a tree-list cell as two stacked text lines, a header above a detail. Fonts, colours and
 * offsets come from the parent column when it is a TreeListHeaderDetailColumn, and from the
 * TreeListView otherwise.
 */
using SYSALIN.Controls.Grid.Data;
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Columns;

namespace SYSALIN.Controls.Grid.Cells
{
    public class HeaderDetailCell : TreeListCell
    {
        private string headerText;
        private string detailText;

        public HeaderDetailCell()
        {
        }

        public string HeaderText
        {
            get { return headerText; }
            set { this.headerText = value; }
        }

        public string DetailText
        {
            get { return detailText; }
            set { this.detailText = value; }
        }


        public override void Paint(Graphics g, Font font, SolidBrush textBrush, Rectangle bounds, int indention, int expansionWidth)
        {
            Font fontHeader = TreeListView.Font;
            Font fontDetail = TreeListView.Font;

            Color foreColorHeader = TreeListView.ForeColor;
            Color foreColorDetail = TreeListView.ForeColor;

            // Fallback offsets in pixels, measured from the cell's left edge (after indention and
            // the expansion area) and from its top.
            Point offsetHeader = new Point(3, 3);
            Point offsetDetail = new Point(4, 3);
            TreeListHeaderDetailColumn col = this.ParentColumn as TreeListHeaderDetailColumn;
            if (col != null)
            {
                fontHeader = col.FontHeader;
                fontDetail = col.FontDetail;
                foreColorHeader = col.ForeColorHeader;
                foreColorDetail = col.ForeColorDetail;
                offsetHeader = col.OffSetHeader;
                offsetDetail = col.OffSetDetail;
            }
            // With default offsets, bounds.Left 10, indention 16 and expansionWidth 0, the header
            // starts at x 29 and the detail at x 30.
            int x1 = bounds.Left + offsetHeader.X + indention + expansionWidth;
            int x2 = bounds.Left + offsetDetail.X + indention + expansionWidth;

            Rectangle textbounds = Rectangle.FromLTRB(x1, bounds.Top + 1, bounds.Right, bounds.Bottom);
            Size headerTextSize = TextRenderer.MeasureText(HeaderText, fontHeader);
            using (SolidBrush textBrush1 = new SolidBrush(foreColorHeader))
            {
                // A selected cell or a selected row draws both lines in the view's
                // SelectionForeColor.
                if (this.IsSelected || this.ParentRow.IsSelected)
                    textBrush1.Color = this.TreeListView.SelectionForeColor;
                g.DrawString(HeaderText, fontHeader, textBrush1, x1, textbounds.Top + offsetHeader.Y);
            }

            using (SolidBrush textBrush2 = new SolidBrush(foreColorDetail))
            {
                if (this.IsSelected || this.ParentRow.IsSelected)
                    textBrush2.Color = this.TreeListView.SelectionForeColor;
                // The detail top also moves with offsetHeader.Y. With Top 20, default offsets and
                // a 15-pixel header, it is 20+1+3+15+3 = 42.
                g.DrawString(DetailText, fontDetail, textBrush2, x2, textbounds.Top + offsetHeader.Y + headerTextSize.Height + offsetDetail.Y);
            }
        }



    }
}
