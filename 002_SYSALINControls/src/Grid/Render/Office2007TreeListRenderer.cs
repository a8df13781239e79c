using System.Drawing;
using System.Drawing.Drawing2D;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Properties;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Render
{
    /// <summary>
    /// Renderer for the Office 2007 look, built on the shared Office base, with blue dividers and
    /// gradient selection and hover.
    /// </summary>
    public class Office2007TreeListRenderer : OfficTreeListRendererBase
    {
        Color colorBorderSelection = Color.FromArgb(150, 217, 249);
        Color colorSelectionFrom = Color.FromArgb(241, 248, 253);
        Color colorSelectionTo = Color.FromArgb(213, 239, 252);

        Color colorBorderHover = Color.FromArgb(216, 240, 250);
        Color colorHoverFrom = Color.FromArgb(245, 250, 255);
        Color colorHoverTo = Color.FromArgb(235, 245, 253);

        /// <summary>
        /// Initializes the renderer.
        /// </summary>
        /// <param name="treeListView">tree list view using the renderer</param>
        public override void Initialize(TreeListView treeListView)
        {
            // Base initialization runs first so the values set below override its defaults.
            base.Initialize(treeListView);
            this.borderPen = new Pen(Color.FromArgb(213, 213, 213));

            this.dividerColor = Color.FromArgb(154, 198, 255);
            this.dividerColor2 = Color.FromArgb(154, 198, 255);

            this.BackColorColumnHeaderFrom = Color.White;
            this.BackColorColumnHeaderTo = Color.FromArgb(200, 225, 255);
            base.SortImageDown = Resources.Outlook2007_Sort_Down;
            base.SortImageUp = Resources.Outlook2007_Sort_Up;
            treeListView.GroupHeight = 23;
           
            treeListView.BackColorContent = Color.White;
            treeListView.ForeColor = Color.Black;
            treeListView.SelectionForeColor = SystemColors.ControlText;
            // Group box colour for this look.
            this.groupboxBackColor = Color.LightGray;
        }

        /// <summary>
        /// Paint selected area
        /// </summary>
        /// <param name="g">a graphics object to use for drawing</param>
        /// <param name="element">tree list element, can be a cell / row / or elements.. used only for retrieving additional
        /// information</param>
        /// <param name="bounds">bounds to render element in</param>
        /// <param name="selectionBackColor">backcolor for selection area</param>
        public override void PaintSelectedElement(Graphics g, TreeListElement element, Rectangle bounds, Color selectionBackColor)
        {
            // When UseSelectionBackColor is set the flat fill is used and the gradient colours are
            // ignored.
            if (UseSelectionBackColor)
            {
                base.PaintSelectedElement(g, element, bounds, selectionBackColor);
                return;
            }

            this.PaintElementShaded(g, bounds, colorBorderSelection, colorSelectionFrom, colorSelectionTo);
        }

        private void PaintElementShaded(Graphics g, Rectangle bounds, Color colorBorder, Color colorFrom, Color colorTo)
        {
            // The gradient brush spans the full bounds while the rounded path uses the adjusted
            // rectangle, so the gradient covers the whole path.
            Rectangle rect = bounds.GetRectangle(1, 0, 2);

            GraphicsPath path = rect.RoundRect(2);
            using (LinearGradientBrush brush = new LinearGradientBrush(bounds, colorFrom, colorTo, LinearGradientMode.Vertical))
            {
                g.FillPath(brush, path);
            }
            using (Pen p = new Pen(colorBorder))
            {
                g.DrawPath(p, path);
            }

        }

        public override void PaintRowHeadersBackground(Graphics g, TreeListRow row, Rectangle bounds)
        {
            using (SolidBrush brush = new SolidBrush(Color.FromArgb(228, 237, 248)))
            {
                Rectangle rect = Rectangle.FromLTRB(bounds.Left, bounds.Top + 1, bounds.Right, bounds.Bottom);
                g.FillRectangle(brush, rect);
            }
        }

        /// <summary>
        /// Paints the area between row and column header
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="bounds">requested bounds</param>
        public override void PaintRowColumnHeaderBackGround(Graphics g, Rectangle bounds)
        {

            // Fill and divider lines only when some of the area is to the right of 0. The corner
            // image below is drawn in either case.
            if (bounds.Right > 0)
            {
                // Right-to-left puts the vertical divider one pixel left of the area.
                int x = rightToLeft ? bounds.Left - 1 : bounds.Right;

                Rectangle rect = bounds;

                using (SolidBrush brush = new SolidBrush(Color.FromArgb(169, 196, 233)))
                {
                    g.FillRectangle(brush, rect);
                }

                using (Pen p = new Pen(this.dividerColor2))
                {
                    g.DrawLine(p, x, rect.Top, x, rect.Bottom);
                    g.DrawLine(p, rect.Left, rect.Bottom, rect.Right, rect.Bottom);
                }
            }

            Image img = Resources.XL_RowColHeader_Blue;
            // Image anchored 4 px in from the bottom-right corner.
            g.DrawImage(img, bounds.Right - img.Width - 4, bounds.Bottom - img.Height - 4);
        }


         /// <summary>
        /// Paint the header of the passed in row. 
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="row">a row in the data grid structure.</param>
        /// <param name="bounds">bounds where to paint the header</param>
        public override void PaintRowHeader(Graphics g, TreeListRow row, Rectangle bounds)
        {
            // Divider lines are left out when the header shows as selected, so the selection look
            // is not crossed by them.
            if (!treeListView.ShowHeaderSelection || !row.IsHeaderSelected)
            {
                using (Pen p = new Pen(this.dividerColor2))
                {
                    g.DrawLine(p, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);
                    int x = rightToLeft ? bounds.Left - 1 : bounds.Right;

                    g.DrawLine(p, x, bounds.Top, x, bounds.Bottom);
                }
            }

            // paint additional pictures as hovering, selection, etc..
            base.PaintRowHeaderSelection(g, row, bounds);


            // Painted after the selection so the filter icon stays visible on a selected or
            // hovered header.
            if (row is TreeListFilterRow)
            {
                int xMove = Resources.FilterRow.Width / 2;
                g.DrawImage(Resources.FilterRow, bounds.X + bounds.Width / 2 - xMove, bounds.Y + bounds.Height / 2 - xMove);
            }
        }

        public override void PaintHoveredRow(Graphics g, TreeListRow row, Rectangle bounds, Color hoverBackColor)
        {
            // Same switch as selection: the flat colour when requested, otherwise the lighter
            // hover gradient.
            if (UseSelectionBackColor)
            {
                PaintSelectedElement(g, row, bounds, hoverBackColor);
                return;
            }

            this.PaintElementShaded(g, bounds, colorBorderHover, colorHoverFrom, colorHoverTo);
        }

        /// <summary>
        /// Paints an expansion indicator for row details.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="row">row which provides an expansion indicator</param>
        public override void PaintRowDetailsExpansionIndicator(Graphics g, TreeListRow row, bool hoverred)
        {
            RenderingMethods.PaintRowDetailsExpansionIndicator(g, row, hoverred, Resources.Vista_Sort_Down, Resources.Vista_Sort_Up,
               Resources.Vista_Sort_Down_Grey, Resources.Vista_Sort_Up_Grey,
            Color.FromArgb(240, 240, 240), Color.FromArgb(188, 188, 188), Color.FromArgb(227, 247, 255), Color.FromArgb(190, 210, 255));
        }

        /// <summary>
        /// Paints a normal row in filter mode
        /// </summary>
        /// <param name="g">a graphics object</param>
        public override void PaintFilterRowLine(Graphics g, Rectangle bounds)
        {

            using (LinearGradientBrush brush = new LinearGradientBrush(bounds, Color.FromArgb(227, 247, 255), Color.FromArgb(190, 210, 255), LinearGradientMode.Vertical))
            {
                g.FillRectangle(brush, bounds);
            }
        }
    }
}
