/*
 * Office 2010 look for the TreeListView. Initialize must run first: it hands the view to the base
 * renderer, then sets border and divider colours, the header gradient, sort images, group height
 * and the view's content colours. The paint overrides draw selection, hover, focus, row headers,
 * expansion indicators, groups and the group box with fixed pale-yellow selection colours. When
 * UseSelectionBackColor is on, selection drawing falls back to the base renderer. One scroll bar
 * renderer is created per instance and returned on every request.
 */
namespace SYSALIN.Controls.Grid.Render
{
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using SYSALIN.Controls.Grid.Data;
    using SYSALIN.Controls.Grid.Util;
    using SYSALIN.Controls.Grid.Columns;
    using SYSALIN.Controls.Grid.ScrollBar;
    using System.Windows.Forms;
    using Properties;

    public class Office2010TreeListRenderer : OfficTreeListRendererBase
    {
        /// <summary>
        /// Fixed selection fill and border; the same two colours are also passed to the row-details
        /// indicator.
        /// </summary>
        private Color colorBorderSelection = Color.FromArgb(229, 195, 101);
        private Color colorSelection = Color.FromArgb(255, 233, 166);

        private Color colorHoverFrom = Color.FromArgb(255, 248, 239);
        private Color colorHoverTo = Color.FromArgb(255, 236, 181);

        /// <summary>
        /// Created once per renderer and handed out by GetScrollBarRenderer.
        /// </summary>
        private ScrollBarExRenderer scrollBarRenderer = new ScrollBarExRendererOffice2010();

        public override void Initialize(TreeListView treeListView)
        {
            base.Initialize(treeListView);
            // These assignments follow base.Initialize, so they take effect over anything it sets.
            borderPen = new Pen(Color.FromArgb(167, 172, 176));

            dividerColor = Color.FromArgb(167, 172, 176);
            dividerColor2 = Color.FromArgb(167, 172, 176);

            BackColorColumnHeaderFrom = Color.FromArgb(246, 248, 252);
            BackColorColumnHeaderTo = Color.FromArgb(239, 242, 247);

            SortImageDown = Resources.Xp_Sort_Desc;
            SortImageUp = Resources.Xp_Sort_Asc;

            // A height of 48 leaves room for the group name drawn 25 pixels down and the expansion
            // glyph moved 10 pixels down.
            this.treeListView.GroupHeight = 48;
            treeListView.BackColorContent = Color.White; 
            treeListView.ForeColor = Color.Black;
            treeListView.SelectionForeColor = SystemColors.ControlText;
            groupboxBackColor = Color.FromArgb(233, 237, 241);
        }

        public override void PaintSelectedElement(Graphics g, TreeListElement element, Rectangle bounds, Color selectionBackColor)
        {
            // When the view's own selection colour is in use, the base renderer paints the
            // selection and the Office colours are skipped.
            if (UseSelectionBackColor)
            {
                base.PaintSelectedElement(g, element, bounds, selectionBackColor);
                return;
            }

            using (SolidBrush brushSelection = new SolidBrush(colorSelection))
            {
                g.FillRectangle(brushSelection, bounds);
            }

            // The border is drawn only when a view is attached and it asks for a selection border.
            if (treeListView != null && treeListView.ShowSelectionBorder)
            {
                using (Pen pen = new Pen(colorBorderSelection))
                {
                    g.DrawRectangle(pen, bounds);
                }
            }
        }

        public override void PaintFocusRectangle(Graphics g, Rectangle bounds)
        {
            Rectangle r = GraphicUtil.GetRectangle(bounds, 1, 1, 1, 0);
            ControlPaint.DrawFocusRectangle(g, r);
        }

        public override void PaintHoveredRow(Graphics g, TreeListRow row, Rectangle bounds, Color hoverBackColor)
        {
            if (UseSelectionBackColor)
            {
                // In this mode hover is painted like a selection, using the hover colour passed
                // in.
                PaintSelectedElement(g, row, bounds, hoverBackColor);
                return;
            }

            // A vertical light-to-darker gradient, then an outline in the selection border colour;
            // hovered rows get the frame whether or not ShowSelectionBorder is on.
            using (LinearGradientBrush brushHoverFrom = new LinearGradientBrush(bounds, colorHoverFrom, colorHoverTo, LinearGradientMode.Vertical))
            {
                g.FillRectangle(brushHoverFrom, bounds);
            }

            using (Pen pen = new Pen(colorBorderSelection))
            {
                g.DrawRectangle(pen, bounds);
            }
        }

        public override void PaintRowHeadersBackground(Graphics g, TreeListRow row, Rectangle bounds)
        {
            using (LinearGradientBrush brush = new LinearGradientBrush( bounds, BackColorColumnHeaderFrom, BackColorColumnHeaderTo, LinearGradientMode.Vertical))
            {
                // The fill starts one pixel lower, leaving the top pixel row unpainted;
                // 20-pixel-high bounds get a 19-pixel fill.
                Rectangle newBounds = Rectangle.FromLTRB(bounds.Left, bounds.Top + 1, bounds.Right, bounds.Bottom);
                g.FillRectangle(brush, newBounds);
            }
        }

        public override void PaintRowHeader(Graphics g, TreeListRow row, Rectangle bounds)
        {
            // The bottom line and side divider are left out while the header is selected and
            // header selection is shown.
            if (!treeListView.ShowHeaderSelection || !row.IsHeaderSelected)
            {
                // The bottom line is inset 2 pixels on the left and 4 on the right.
                g.DrawLine(borderPen, bounds.X + 2, bounds.Bottom, bounds.Right - 4, bounds.Bottom);

                // The divider is on the right edge left-to-right, and one pixel left of the left
                // edge right-to-left.
                int x = !rightToLeft ? bounds.Right : bounds.Left - 1;
                g.DrawLine(borderPen, x, bounds.Top, x, bounds.Bottom);
            }

            PaintRowHeaderSelection(g, row, bounds);

            if (row is TreeListFilterRow)
            {
                // Centres the filter icon; a 16-pixel icon in bounds at (0,0) that are 40 wide and
                // 20 high is drawn at (12, 2).
                int halfWidth = Resources.FilterRow.Width / 2;
                g.DrawImage(Resources.FilterRow, bounds.X + (bounds.Width / 2) - halfWidth, bounds.Y + (bounds.Height / 2) - halfWidth);
            }
        }

        public override void PaintRowColumnHeaderBackGround(Graphics g, Rectangle bounds)
        {
            base.PaintRowColumnHeaderBackGround(g, bounds);

            Image gripImage = Resources.XL_RowColHeader_Gray;
            // Places the grip image 4 pixels in from the bottom-right corner.
            g.DrawImage(gripImage, bounds.Right - gripImage.Width - 4, bounds.Bottom - gripImage.Height - 4);
        }

        public override void PaintExpansionIndicator(Graphics g, Rectangle expansionBounds, Rectangle columnBounds, bool isExpanded, bool hasChildren)
        {
            int posX = expansionBounds.X;
            int posY = expansionBounds.Y + 1;

            Image img = isExpanded ? Resources.Expanded_Office2010 : Resources.Collapse_Office2010;

            // Draws the glyph only when the column reaches past it on the side the layout runs
            // toward, so a narrow column hides it.
            if (!rightToLeft)
            {
                if (columnBounds.Right > expansionBounds.Right)
                {
                    g.DrawImageUnscaled(img, posX, posY);
                }
            }
            else if (columnBounds.Left < expansionBounds.Left)
            {
                g.DrawImageUnscaled(img, posX, posY);
            }
        }

        public override void PaintGroupExpansionIndicator(Graphics g, TreeListGroup group, Rectangle expansionBounds, bool isExpanded)
        {
            // The group glyph is drawn 6 pixels further right than the given bounds.
            int posX = expansionBounds.X + 6;

            // Update the expansion bounds.
            expansionBounds.Offset(0, 10);
            // Moving the bounds 10 pixels down and storing them on the group keeps the stored area
            // where the glyph is actually drawn.
            group.ExpansionBounds = expansionBounds;
            int posY = expansionBounds.Y;
            Image img = isExpanded ? Resources.Expanded_Office2010 : Resources.Collapse_Office2010;
            g.DrawImageUnscaled(img, posX, posY);
        }

        public override void PaintGroup(Graphics g, TreeListGroup group, Rectangle bounds)
        {
            // A null group value is shown as an empty name.
            string groupName = group.Value != null ? group.Value.ToString() : string.Empty;

            using (SolidBrush brush = new SolidBrush(Color.Black))
            using (Font boldFont = new Font(group.TreeListView.Font, FontStyle.Bold))
            {
                // The bold name is drawn 3 pixels in and 25 pixels down from the group's top-left
                // corner.
                g.DrawString(groupName, boldFont, brush, bounds.Left + 3, bounds.Top + 25);
                using (Pen pen = new Pen(Color.FromArgb(181, 185, 190)))
                {
                    pen.DashStyle = DashStyle.Dash;
                    // A dashed separator on the last pixel row, starting 16 pixels left of the
                    // bounds.
                    g.DrawLine(pen, bounds.Left - 16, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1);
                }
            }
        }

        public override void PaintGroupBox(Graphics g, Rectangle bounds, Font font, string groupBoxText, bool groupsAvailable)
        {
            // Do the standard drawing.
            base.PaintGroupBox(g, bounds, font, groupBoxText, groupsAvailable);
            // Paint a little bottom border.
            g.DrawLine(borderPen, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1);
        }

        public override ScrollBarExRenderer GetScrollBarRenderer()
        {
            return scrollBarRenderer;
        }

        public override void PaintRowDetailsExpansionIndicator(Graphics g, TreeListRow row, bool hoverred)
        {
            // Passes this theme's images and colours to the shared routine, including the same
            // selection fill and border used for selected rows.
            RenderingMethods.PaintRowDetailsExpansionIndicator(g, row, hoverred,
                Resources.Office2010_Sort_Down,
                Resources.Office2010_Sort_Up,
                Resources.Vista_Sort_Down_Grey,
                Resources.Vista_Sort_Up_Grey,
                Color.FromArgb(240, 240, 240),
                Color.FromArgb(188, 188, 188),
                colorSelection,
                colorBorderSelection);
        }
    }
}
