using System;
using System.Collections.Generic;
using SYSALIN.Controls.Grid.Data;
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.ScrollBar;
using SYSALIN.Controls.Grid.Summary;
using SYSALIN.Controls.Grid.Properties;

namespace SYSALIN.Controls.Grid.Render
{
    /// <summary>
    /// Renders a render that somewhat resembles MS Excel/XP
    /// </summary>
    public class XLTreeListRenderer : ITreeListRenderer
    {
        private TreeListView treeListView;
        private bool rightToLeft;
        /// <summary>
        /// Assigned only by Initialize; stays null until then, so the members that read the view's
        /// font, client area or busy-wait settings need Initialize to have run first.
        /// </summary>
        private Pen borderPen = new Pen(Color.Black);
        /// <summary>
        /// Same color as the header backgrounds filled in PaintColumnHeaderBackGround and
        /// PaintRowHeadersBackground.
        /// </summary>
        private Pen backgroundPen = new Pen(Color.FromArgb(235, 234, 219));
        private Color colorColumnMoveIndicator = Color.FromArgb(0, 0, 128);
        private Color colorResizeIndicator = Color.Black;
        private ScrollBarExRenderer scrollBarRenderer = new ScrollBarExRenderer();

        /// <summary>
        /// Creates a new instance of the <see cref="XLTreeListRenderer"/> class.
        /// </summary>
        public XLTreeListRenderer()
        {

        }

        /// <summary>
        /// Called when the renderer should paint the columns background
        /// </summary>
        /// <param name="g">The graphics object used to paint</param>
        /// <param name="bounds">The bounds the background is contaied in</param>
        public virtual void PaintColumnHeaderBackGround(Graphics g, Rectangle bounds)
        {
            using (SolidBrush mySB = new SolidBrush(Color.FromArgb(235, 234, 219)))
            {
                g.FillRectangle(mySB, bounds);
            }
            g.DrawLine(borderPen, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);
        }

        /// <summary>
        /// Called when the renderer should paint a columns sort indicator
        /// </summary>
        /// <param name="g">The graphics object used to paint</param>
        /// <param name="column">The column whoms sort indicator should be drawn</param>
        /// <param name="bounds">The bounds the sort indicator is contained in</param>
        public virtual void PaintColumnSortIndicator(Graphics g, TreeListColumn column, Rectangle bounds)
        {
            //We do not use a sort indicator for this renderer             
        }

        /// <summary>
        /// Called when the renderer should paint a column that is in the columns view
        /// </summary>
        /// <param name="g">The graphics object used to paint</param>
        /// <param name="column">The column to paint</param>
        /// <param name="bounds">The bounds the column has been allocated to</param>
        /// <param name="isDragColumn">Defines if this column is the column currently being dragged by the user</param>
        public virtual void PaintColumnHeader(Graphics g, TreeListColumn column, Rectangle bounds, bool isDragColumn)
        {
            // The selection fill is painted first so that the separator and the column text drawn
            // after it stay visible on top of it.
            PaintHeaderSelection(g, column, bounds);

            // The separator sits on the left edge in right-to-left layout and on the right edge
            // otherwise, offset one pixel toward lower x. For example, bounds at X=10 with width
            // 50 give x=59 left-to-right and x=9 right-to-left.
            int separatorX = rightToLeft ? bounds.Left - 1 : bounds.Right - 1;

            g.DrawLine(borderPen, separatorX, bounds.Top, separatorX, bounds.Bottom);

            // A null column comes from PaintRowColumnHeader; in that case only the selection check
            // and the separator are drawn, with no text.
            if(column != null)
                column.Paint(g, bounds, SystemBrushes.ControlText);
        }

        void PaintHeaderSelection(Graphics g, IHeaderElement element, Rectangle bounds)
        {
            // The highlight is drawn only after Initialize has supplied a view that has
            // ShowHeaderSelection on; before that, nothing is filled.
            if (treeListView != null && treeListView.ShowHeaderSelection && element != null &&
                element.IsHeaderSelected)
            {
                using (SolidBrush borderBrush = new SolidBrush(Color.FromArgb(255, 192, 111)))
                {
                    g.FillRectangle(borderBrush, bounds);
                }
            }
        }

        /// <summary>
        /// Called when the renderer should paint the border of the view
        /// </summary>
        /// <param name="g">The graphics object used to paint</param>
        /// <param name="bounds">The bounds the border is contained in</param>
        public virtual void PaintBorder(Graphics g, Rectangle bounds)
        {
            //Draws the border            
            g.DrawRectangle(borderPen, bounds);
        }

        /// <summary>
        /// Called when the renderer should paint the header columns background
        /// </summary>
        /// <param name="g">The grapihcs object used to paint</param>
        /// <param name="bounds">The bounds the background is contained in</param>
        public virtual void PaintRowColumnHeaderBackGround(Graphics g, Rectangle bounds)
        {
            //Paints the background of the row header
            //This has been delegated to the PaintColumnHeaderBackground method since it's the same paint logic
            PaintColumnHeaderBackGround(g, bounds);
        }

        /// <summary>
        /// Called when the renderer should paint the header columns subheadertext
        /// </summary>
        /// <param name="g">The graphics to paint with</param>
        /// <param name="bounds">The bounds the subheader is contained in</param>
        public virtual void PaintRowColumnHeader(Graphics g, Rectangle bounds)
        {
            //We delegate this to the PaintColumnHeader method since it's the same paint logic
            PaintColumnHeader(g, null, bounds, false);
        }

        /// <summary>
        /// Called when the renderer should paint the rows headers background
        /// </summary>
        /// <param name="g">The grapihcs object used to paint</param>
        /// <param name="row">The row that is being painted</param>
        /// <param name="bounds">The bounds the background is contained in</param>
        public virtual void PaintRowHeadersBackground(Graphics g, TreeListRow row, Rectangle bounds)
        {
            using (SolidBrush mySB = new SolidBrush(Color.FromArgb(235, 234, 219)))
            {
                // The fill starts one pixel below the top, so the top row of pixels keeps whatever
                // was drawn there.
                Rectangle backgroundRect = Rectangle.FromLTRB(bounds.Left, bounds.Top + 1, bounds.Right, bounds.Bottom);
                g.FillRectangle(mySB, backgroundRect);
            }
        }

        /// <summary>
        /// Called when the renderer should paint an row header that is associated with a view's row
        /// </summary>
        /// <param name="g">The graphics object used to paint</param>
        /// <param name="row">The row that is being painted</param>
        /// <param name="bounds">The bounds the header is contained in</param>
        public virtual void PaintRowHeader(Graphics g, TreeListRow row, Rectangle bounds)
        {
            // This uses the same right-to-left separator placement as PaintColumnHeader.
            int separatorX = rightToLeft ? bounds.Left - 1 : bounds.Right - 1;

            // The selection is filled before the border lines so that the lines are drawn over it.
            PaintHeaderSelection(g, row, bounds);

            g.DrawLine(borderPen, separatorX, bounds.Top, separatorX, bounds.Bottom);
            // The top and bottom lines stop at Right - 1 so they end on the separator column in
            // left-to-right layout.
            g.DrawLine(borderPen, bounds.Left, bounds.Bottom, bounds.Right - 1, bounds.Bottom);
            g.DrawLine(borderPen, bounds.Left, bounds.Top, bounds.Right - 1, bounds.Top);

            if (row is TreeListFilterRow)
            {
                // Half the image width is used to center on both axes, so the vertical centering
                // holds only for a square image. A 16-pixel image in bounds (0,0,40,20) is drawn
                // at (12,2).
                int width = Resources.FilterRow.Width / 2;
                g.DrawImage(Resources.FilterRow, bounds.X + (bounds.Width / 2) - width, bounds.Y + (bounds.Height / 2) - width);
            }
        }

        /// <summary>
        /// Called when the renderer should paint a column resize indicator
        /// </summary>
        /// <param name="g">The graphics object used to paint</param>
        /// <param name="positionX">The x coordinate of the indicator</param>
        /// <param name="positionTop">The top y coordinate of the indicator</param>
        /// <param name="positionBottom">The bottom y coordinate of the indicator</param>
        public virtual void PaintColumnResizeIndicator(Graphics g, int positionX, int positionTop, int positionBottom)
        {
            Pen resizePen = new Pen(Color.Black, 1);
            g.DrawLine(resizePen, positionX, positionTop, positionX, positionBottom);
        }

        /// <summary>
        /// Render a focus rectangle.
        /// </summary>
        /// <param name="g">The graphics object used to paint</param>
        /// <param name="bounds">Bounds rectangle for the focused cell.</param>
        public virtual void PaintFocusRectangle(Graphics g, Rectangle bounds)
        {
            /* Using GDI to highlight the focused row.  */
            Rectangle focusRect = bounds;
            // The rectangle is shrunk one pixel on each side so the dotted focus line stays inside
            // the cell edges. A 100x20 cell gives a 98x18 focus rectangle.
            focusRect.Inflate(-1, -1);
            ControlPaint.DrawFocusRectangle(g, focusRect);
        }

        /// <summary>
        /// Called when the renderer should paint a selected element
        /// </summary>
        /// <param name="g">The graphics object used for paining</param>
        /// <param name="element">The element being painted</param>
        /// <param name="bounds">The bounds of the element being painted</param>
        /// <param name="selectionBackColor">the background color that the element should be drawn with</param>
        public virtual void PaintSelectedElement(Graphics g, TreeListElement element, Rectangle bounds, Color selectionBackColor)
        {
            g.FillRectangle(new SolidBrush(selectionBackColor), bounds);
        }

        /// <summary>
        /// Called when the renderer should initialize for the given view
        /// </summary>
        public virtual void Initialize(TreeListView treeListView)
        {
            this.treeListView = treeListView;
            // The right-to-left setting is captured once here. A later change to the view's
            // RightToLeft has no effect on separator placement until Initialize runs again.
            this.rightToLeft = (treeListView.RightToLeft == RightToLeft.Yes);
        }

        /// <summary>
        /// Called when the renderer should paint a indicator that will show where the user wants to move a column
        /// </summary>
        /// <param name="g">The graphics object used to draw</param>
        /// <param name="insertBefore">Defines if the column indicator should be draw before or after the hovered column</param>
        /// <param name="columnMovingTo">The column the user is currently hoverering on to move the column towards</param>
        public virtual void PaintColumnMoveInidcator(Graphics g, bool insertBefore, TreeListColumn columnMovingTo)
        {
            //No enhanced GUI for this renderer            
        }

        /// <summary>
        /// Called when the renderer should paint the expansion indicator that denotes if a item is expanded or not
        /// </summary>
        /// <param name="g">The graphics object used when painting</param>
        /// <param name="expansionBounds">The bounds the expansion button is in</param>
        /// <param name="columnBounds">The bounds of the column the exapnsion button resides in</param>
        /// <param name="isExpanded">Defines if the item is expanded or not</param>
        /// <param name="hasChildren">Defines if the item has any children</param> 
        public virtual void PaintExpansionIndicator(Graphics g, Rectangle expansionBounds, Rectangle columnBounds, bool isExpanded, bool hasChildren)
        {
            //No enhanced GUI for this renderer            
        }

        /// <summary>
        /// Called when the renderer should paint a column that is being moved
        /// </summary>
        /// <param name="g">The graphics object used to paint</param>
        /// <param name="column">The column being moved</param>
        /// <param name="bounds">The bounds of the moving column</param>
        public virtual void PaintMovingColumn(Graphics g, TreeListColumn column, Rectangle bounds)
        {
            //No enhanced rendering for this renderer            
        }

        /// <summary>
        /// Used to paint the column's resize indicator.
        /// Default color is Color.Black.
        /// </summary>
        public Color ColorResizeIndicator
        {
            get { return colorResizeIndicator; }
            set { colorResizeIndicator = value; }
        }

        /// <summary>
        /// Called when the renderer should paint the indicator that indicates the size of a <see cref="TreeListRow"/>.
        /// Same as with the column resize, other than the resize tested is based on the height of rows,
        /// instead of the width of columns.
        /// </summary>
        /// <param name="g">The graphics object used for drawing</param>
        /// <param name="y">The coordinates of the Y position the indicator should draw</param>
        /// <param name="leftBounds">The left x cordinate of the indicator</param>
        /// <param name="rightBounds">the right x cordinate of the indicator</param>
        public virtual void PaintRowResizeIndicator(Graphics g, int y, int leftBounds, int rightBounds)
        {
            using (Pen resizePen = new Pen(ColorResizeIndicator, 1))
            {
                g.DrawLine(resizePen, leftBounds, y, rightBounds, y);
            }
        }

        /// <summary>
        /// Called when the renderer should paint the expansion indicator for the groups
        /// </summary>
        /// <param name="g">The graphics object used for drawing</param>
        /// <param name="group">The group whoms expansion indicator to paint</param>
        /// <param name="expansionBounds">The bounds the expansion indicator is contained in</param>
        /// <param name="isExpanded">True if group is currently expanded, false otherwise</param>
        public virtual void PaintGroupExpansionIndicator(Graphics g, TreeListGroup group, Rectangle expansionBounds, bool isExpanded)
        {
            // The image is drawn 6 pixels in from the left and 1 pixel down, at its own size;
            // DrawImageUnscaled does not fit it to the bounds.
            int left = expansionBounds.X + 6;
            int top = expansionBounds.Y + 1;
            Image myImage = isExpanded ? Resources.Expanded : Resources.Collapsed;
            g.DrawImageUnscaled(myImage, left, top);
        }

        /// <summary>
        /// Called when the renderer should paint the grouping area
        /// </summary>
        /// <param name="g">The graphics object used for drawing</param>
        /// <param name="group">The group that is to be painted</param>
        /// <param name="bounds">The bounds that the group is contained in</param>
        public virtual void PaintGroup(Graphics g, TreeListGroup group, Rectangle bounds)
        {
            //Paint the background of the group                        
            using (SolidBrush mySB = new SolidBrush(Color.WhiteSmoke))
            {
                g.FillRectangle(mySB, bounds);

                // A group with a null value is shown with empty text instead of failing.
                string groupText = (group.Value != null) ? group.Value.ToString() : String.Empty;
                // The text is inset 4 pixels from the top-left corner and uses the owning view's
                // font.
                g.DrawString(groupText, group.TreeListView.Font, SystemBrushes.ControlText, bounds.Left + 4, bounds.Top + 4);

                //Draw a border at the bottom
                g.DrawLine(new Pen(Color.DarkGray, 1), bounds.Left, bounds.Bottom - 1,
                    bounds.Right, bounds.Bottom - 1);
            }
        }

        /// <summary>
        /// Called when the renderer should paint the grouping box
        /// </summary>
        /// <param name="g">The graphics object used for drawing</param>
        /// <param name="bounds">The bounds of the grouping box</param>
        /// <param name="font">The font used for the text</param>
        /// <param name="groupBoxText">The text shown when no groups are available</param>
        /// <param name="groupsAvailable">Defines if any groups are available</param>
        public virtual void PaintGroupBox(Graphics g, Rectangle bounds, Font font, string groupBoxText, bool groupsAvailable)
        {
            g.FillRectangle(new SolidBrush(Color.DarkGray), bounds);

            // The text area is inset 4 pixels from the left and keeps the full height, so the
            // centered line alignment places the text mid-height.
            RectangleF textBounds = RectangleF.FromLTRB(bounds.Left + 4,
               bounds.Top, bounds.Right, bounds.Bottom);

            // The hint text is shown only while no groups exist; otherwise only the gray fill is
            // drawn.
            if (groupsAvailable == false)
            {
                StringFormat format = new StringFormat();
                format.LineAlignment = StringAlignment.Center;

                g.DrawString(groupBoxText, font, new SolidBrush(Color.FromArgb(22, 22, 22)), textBounds, format);
            }
        }

        /// <summary>
        /// Called when the renderer should paint the background and box for the busy wait gfx
        /// </summary>
        /// <param name="g">The graphics object used for drawing</param>
        public void PaintBusyWaitIndicator(Graphics g)
        {
            // This reads the client area, image, text and font from the view, so Initialize must
            // have been called first.
            RenderingMethods.PaintBusyWaitDefault(g, treeListView.ClientRectangle, treeListView.BusyWaitImage, treeListView.BusyWaitText,
                    treeListView.Font, Color.White, Color.FromArgb(200, 200, 200), Color.White, Color.FromArgb(222, 222, 222), 160);
        }

        #region ITreeListRenderer Members

        /// <summary>
        /// Called when the renderer should paint the indicator noting that a filter has been inserted on a column.
        /// </summary>
        /// <param name="g">The graphics object used to paint with</param>
        /// <param name="column">The column that has the filter</param>
        /// <param name="bounds">The bounds the filter indicator is drawn in.</param>
        public void PaintColumnFilterIndicator(Graphics g, TreeListColumn column, Rectangle bounds)
        {
            //If there is not enough room to paint the indicator in, just don't include it.            
            if (bounds.Width < 25)
                return;

            // The icon is placed 20 pixels left of the right edge and 4 pixels below the top; the
            // width check above keeps it from overlapping narrow headers. column.Filter is read
            // without a null check.
            Image filterIndicator = Resources.Filter_Office;
            if (column.Filter.IsApplied)
                filterIndicator = Resources.Filter_Office_Applied;

            g.DrawImage(filterIndicator, bounds.Right - 20, bounds.Top + 4);
        }

        #endregion

        #region IRenderer Members

        /// <summary>
        /// Called when the renderer should paint the summary row
        /// </summary>
        /// <param name="g">The graphics object used for drawing</param>
        /// <param name="bounds">The bounds of the summary row</param>
        public void PaintSummaryRow(Graphics g, Rectangle bounds)
        {
            RenderingMethods.PaintSummaryRow(g, bounds, Color.FromArgb(22, 22, 22), Color.FromArgb(244, 244, 244));
        }

        /// <summary>
        /// Called when the renderer should paint a particular column in the summary row
        /// </summary>
        /// <param name="g">The graphics object used for drawing</param>
        /// <param name="column">The column being painted</param>
        /// <param name="summarizers">The summarizers of the column</param>
        /// <param name="bounds">The bounds of the column in the summary row</param>
        public void PaintSummaryRowColumn(Graphics g, TreeListColumn column, List<SummarizerBase> summarizers, Rectangle bounds)
        {
            // This uses the view's font, so Initialize must have been called first.
            RenderingMethods.PaintSummaryRowColumn(g, column, summarizers, bounds, Color.FromArgb(22, 22, 22), treeListView.Font);
        }

        public void PaintScrollBarGap(Graphics g, Rectangle bounds)
        {
            g.FillRectangle(SystemBrushes.ControlLight, bounds);
        }

        /// <summary>
        /// Called when the a scrollbar is painted within the view.
        /// </summary>
        /// <returns>The renderer that should be used to paint the scrollbar</returns>
        public virtual ScrollBarExRenderer GetScrollBarRenderer()
        {
            // The same instance is returned on every call, so any change made to it affects every
            // scrollbar this renderer paints.
            return scrollBarRenderer;
        }

        /// <summary>
        /// Called when the renderer should paint a row that the user is hovering over
        /// </summary>
        /// <param name="g">The graphics object used for drawing</param>
        /// <param name="row">The row being painted</param>
        /// <param name="bounds">Gets the bounds of the row being painted</param>
        /// <param name="hoverBackColor">The color that the row should get as background</param>
        public void PaintHoveredRow(Graphics g, TreeListRow row, Rectangle bounds, Color hoverBackColor)
        {
            // Hover painting reuses the selection fill, so overriding PaintSelectedElement also
            // changes how hovered rows look.
            PaintSelectedElement(g, row, bounds, hoverBackColor);
        }

        /// <summary>
        /// Called when the renderer should paint thea expansion indicator that expands the detailview when a row is selected.
        /// </summary>
        /// <param name="g">The graphics to paint with</param>
        /// <param name="row">The row that is being painted</param>
        /// <param name="hoverred">Defines if the mouse is hoving over the row's expansion indicator</param>
        public void PaintRowDetailsExpansionIndicator(Graphics g, TreeListRow row, bool hoverred)
        {
            RenderingMethods.PaintRowDetailsExpansionIndicator(g, row, hoverred,
                Resources.Vista_Sort_Down_Grey, Resources.Vista_Sort_Up_Grey,
                Resources.Vista_Sort_Down_Grey, Resources.Vista_Sort_Up_Grey,
                Color.FromArgb(240, 240, 240), Color.FromArgb(188, 188, 188),
                Color.FromArgb(222, 222, 222), Color.FromArgb(166, 166, 166));
        }

        /// <summary>
        /// Paint a line after the filterrow to separate it from the datarows and subheaders
        /// </summary>
        /// <param name="g">The graphics object used for drawing</param>
        /// <param name="bounds">The bounds of the line</param>
        public void PaintFilterRowLine(Graphics g, Rectangle bounds)
        {
            // The gradient runs from light gray at the top to darker gray at the bottom of the
            // bounds.
            using (System.Drawing.Drawing2D.LinearGradientBrush lgb =
                new System.Drawing.Drawing2D.LinearGradientBrush(bounds, Color.FromArgb(222, 222, 222),
                Color.FromArgb(144, 144, 144), System.Drawing.Drawing2D.LinearGradientMode.Vertical))
            {
                g.FillRectangle(lgb, bounds);
            }
        }

        #endregion
    
    }  
}
