using System.Collections.Generic;
using System.Drawing;
using SYSALIN.Controls.Grid.ScrollBar;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Properties;
using SYSALIN.Controls.Grid.Util;
using SYSALIN.Controls.Grid.Summary;

namespace SYSALIN.Controls.Grid.Render
{
    /// <summary>
    /// Renderer for the classic look, using beige header backgrounds, three-shade border lines and
    /// orange hover accents.
    /// </summary>
    public class XPTreeListRenderer : ITreeListRenderer
    {
        
        public XPTreeListRenderer()
        {
            
        }

        /// <summary>
        /// Cached in Initialize. A later change to the view's RightToLeft is not seen until
        /// Initialize runs again.
        /// </summary>
        bool rightToLeft;
        /// <summary>
        /// Assigned only in Initialize. PaintBusyWaitIndicator and PaintSummaryRowColumn read it,
        /// so Initialize must run before them.
        /// </summary>
        TreeListView treeListView;

        Pen whitePen = new Pen(Color.White);
        Pen borderPen = new Pen(Color.FromArgb(203, 199, 183));
        Pen borderPen2 = new Pen(Color.FromArgb(214, 210, 195));
        Pen borderPen3 = new Pen(Color.FromArgb(221, 221, 205));
        Pen backgroundPen = new Pen(Color.FromArgb(235, 234, 219));
        SolidBrush backgroundBrush = new SolidBrush(Color.FromArgb(235, 234, 219));

        Pen lightOrangePen = new Pen(Color.FromArgb(246, 196, 86));
        Pen darkOrangePen = new Pen(Color.FromArgb(249, 177, 25));

        /// <summary>
        /// Corner pieces for the hover underline, drawn at both bottom corners of a hovered header.
        /// </summary>
        readonly Image imgLeftOver = Resources.XPColumnLeftBottom;
        readonly Image imgRightOver = Resources.XPColumnRightBottom;
        
        Color colorColumnMoveIndicator = Color.FromArgb(0, 0, 128);
        Color backColorGroupBox = Color.DarkGray;
        Color colorResizeIndicator = Color.Black;

        /// <summary>
        /// Converted to bitmaps once per renderer instance rather than on every paint.
        /// </summary>
        Image filterImage = Resources.ColumnFilter_XP.ToBitmap();
        Image filterImageApplied = Resources.ColumnFilter_Applied_XP.ToBitmap();
        ScrollBarExRenderer scrollBarRenderer = new ScrollBarExRenderer();

        /// <summary>
        /// Color of the group box
        /// </summary>
        public Color BackColorGroupBox
        {
            get
            {
                return backColorGroupBox;
            }
            set
            {
                backColorGroupBox = value;
            }
        }

        /// <summary>
        /// Paints the Column header background for the given bounds.
        /// </summary>
        /// <param name="g">graphics object</param>
        /// <param name="bounds">bound in which to paint</param>
        public virtual void PaintColumnHeaderBackGround(Graphics g, Rectangle bounds)
        {
            g.FillRectangle(backgroundBrush, bounds);
            // A white highlight goes on the top edge, and three border shades go on the bottom
            // three rows, darkest at the very bottom.
            g.DrawLine(whitePen, bounds.X, bounds.Y, bounds.Width + bounds.X, bounds.Y);
            g.DrawLine(borderPen, bounds.X, bounds.Bottom, bounds.Width + bounds.X, bounds.Bottom);
            g.DrawLine(borderPen2, bounds.X, bounds.Bottom - 1, bounds.Width + bounds.X, bounds.Bottom - 1);
            g.DrawLine(borderPen3, bounds.X, bounds.Bottom - 2, bounds.Width + bounds.X, bounds.Bottom - 2);
        }

        /// <summary>
        /// Paints the indicator which shows that the column is sorted and which direction.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="column">column which sorting should be painted</param>
        /// <param name="bounds">bounds in which to paint (column bounds)</param>
        public virtual void PaintColumnSortIndicator(Graphics g, TreeListColumn column, Rectangle bounds)
        {
            // No sort arrow for unsorted columns or headers narrower than 25 px, where it would
            // overlap the text.
            if (column.SortDirection == SortOrder.None || bounds.Width < 25)
            {
                return;
            }

            int top = 8;
            int left = 15;
            int x = 0;

            // Reserves 16 px for the filter icon so the sort arrow sits beside it rather than on
            // it.
            int columnFilterAddOn = (column.HasColumnFilter) ? 16 : 0;
            if (!rightToLeft)
            {
                // since our columns are right aligned by default, we have to 
                // take care here to not paint over the header text.
                x = bounds.Right - left;
                // Example: Right 200 with a filter gives 200 - 15 - 16 = 169.
                x -= columnFilterAddOn;
            }
            else
            {
                // Mirrored for right-to-left, measured inward from the left edge instead.
                x = bounds.Left + left;
                x += columnFilterAddOn;
            }


            Image image = column.SortDirection == SortOrder.Ascending ? Resources.Xp_Sort_Asc : Resources.Xp_Sort_Desc;
            // The arrow sits a fixed 8 px below the header top.
            g.DrawImageUnscaled(image, x, bounds.Top + top);
        }

       

        

        /// <summary>
        /// Paints the column header.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="column">column to paint</param>
        /// <param name="bounds">column bounds</param>
        /// <param name="isDragColumn">determines whether the painting request is for a turned column
        /// which is dragged interaction</param>
        public virtual void PaintColumnHeader(Graphics g, TreeListColumn column, Rectangle bounds, bool isDragColumn)
        {
            // x border 
            int xBorder = bounds.X + bounds.Width - 1;
            // A null column means the empty header cell that PaintRowColumnHeader asks for. It
            // gets a plain background and divider.
            if (column != null)
            {
                if (column.IsHovered)
                {
                    Rectangle hoverRect = new Rectangle();
                    hoverRect.X = bounds.X;
                    hoverRect.Width = bounds.Width;
                    // One pixel shorter than the header so the bottom border row is left
                    // untouched.
                    hoverRect.Height = bounds.Height - 1;
                    hoverRect.Y = bounds.Y;
                    g.FillRectangle(new SolidBrush(Color.White), hoverRect);

                    // Corners and underline need more than 10 px. The underline runs from X + 6 to
                    // Right - 9, between the corner images.
                    if (column.Width > 10)
                    {
                        g.DrawImage(imgLeftOver, hoverRect.X, hoverRect.Bottom - 1);
                        g.DrawImage(imgRightOver, hoverRect.X + hoverRect.Width - 8, hoverRect.Bottom - 1);

                        g.DrawLine(darkOrangePen, bounds.X + 6, bounds.Bottom, bounds.Width + bounds.X - 9, bounds.Bottom);
                        g.DrawLine(lightOrangePen, bounds.X + 6, bounds.Bottom - 1, bounds.Width + bounds.X - 9, bounds.Bottom - 1);
                        g.DrawLine(darkOrangePen, bounds.X + 6, bounds.Bottom - 2, bounds.Width + bounds.X - 9, bounds.Bottom - 2);
                    }
                }
                else
                {
                    // Grouped columns fill their own column.Bounds rather than the passed bounds.
                    if (column.Grouped)
                    {
                        g.FillRectangle(backgroundBrush, column.Bounds);
                    }
                    else
                    {
                        // Divider pair of dark line then white line, inset 4 px at the top and 6
                        // px at the bottom. In right-to-left it moves to the left edge + 2.
                        int x = rightToLeft ? bounds.Left + 2 : xBorder;
                        g.DrawLine(borderPen, x - 1, bounds.Y + 4, x - 1, bounds.Bottom - 6);
                        g.DrawLine(whitePen, x, bounds.Y + 4, x, bounds.Bottom - 6);
                    }
                }

                // Text goes last so it lies over the hover or divider painting.
                column.Paint(g, bounds, SystemBrushes.ControlText);
            }
            else
            {
                PaintColumnHeaderBackGround(g, bounds);
                int x = rightToLeft ? bounds.Left + 2 : xBorder;
                g.DrawLine(borderPen, x - 1, bounds.Y + 4, x - 1, bounds.Bottom - 6);
                g.DrawLine(whitePen, x, bounds.Y + 4, x, bounds.Bottom - 6);
            }
        }

        /// <summary>
        /// Paints the border of the tree list view.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="bounds">client bounds of the tree list view</param>
        public virtual void PaintBorder(Graphics g, Rectangle bounds)
        {
            g.DrawRectangle(borderPen, bounds);
        }

        /// <summary>
        /// Paints the area which is located at the starting position of column and row headers.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="rectangle">requested bounds</param>
        public virtual void PaintRowColumnHeaderBackGround(Graphics g, Rectangle rectangle)
        {
            PaintColumnHeaderBackGround(g, rectangle);
        }
        /// <summary>
        /// Paints the row column header which is used as a button.        
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="rectangle">requested bounds</param>
        public virtual void PaintRowColumnHeader(Graphics g, Rectangle rectangle)
        {
            // Passes a null column so the corner cell takes the background-and-divider branch.
            PaintColumnHeader(g, null, rectangle, false);
        }

        /// <summary>
        /// Paints the background of the rows header area.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="row">current row which should be painted</param>
        /// <param name="bounds">requested bounds</param>
        public virtual void PaintRowHeadersBackground(Graphics g, TreeListRow row, Rectangle bounds)
        {
            // Left-to-right leaves 2 px on the right for the three border lines drawn next.
            int paintJumpValue = rightToLeft ? 0 : 2;
            Rectangle rect = Rectangle.FromLTRB(bounds.Left, bounds.Top + 1, bounds.Right - paintJumpValue, bounds.Bottom);
            g.FillRectangle(backgroundBrush, rect);

            if (!rightToLeft)
            {

                // Lines start one pixel above the bounds so they join the row above without a gap.
                g.DrawLine(borderPen, bounds.Right, bounds.Y - 1, bounds.Right, bounds.Height + bounds.Y);
                g.DrawLine(borderPen2, bounds.Right - 1, bounds.Y - 1, bounds.Right - 1, bounds.Height + bounds.Y);
                g.DrawLine(borderPen3, bounds.Right - 2, bounds.Y - 1, bounds.Right - 2, bounds.Height + bounds.Y);
            }
            else
            {
                g.DrawLine(borderPen, bounds.Left, bounds.Y - 1, bounds.Left, bounds.Height + bounds.Y);
                g.DrawLine(borderPen2, bounds.Left + 1, bounds.Y - 1, bounds.Left + 1, bounds.Height + bounds.Y);
                g.DrawLine(borderPen3, bounds.Left + 2, bounds.Y - 1, bounds.Left + 2, bounds.Height + bounds.Y);
            }
        }
        /// <summary>
        /// Paints a given row header
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="row">row to paint</param>
        /// <param name="bounds">requested bounds</param>
        public virtual void PaintRowHeader(Graphics g, TreeListRow row, Rectangle bounds)
        {
            // Full-width background line, then a border line inset 4 px and 6 px, so the separator
            // fades out at both ends.
            g.DrawLine(backgroundPen, bounds.X, bounds.Bottom, bounds.Right - 2, bounds.Bottom);
            g.DrawLine(borderPen, bounds.X + 4, bounds.Bottom, bounds.Right - 6, bounds.Bottom);

            // hover effect
            if (row.IsHeaderHovered)
            {
                Rectangle hoverRect = new Rectangle();
                hoverRect.X = bounds.X;
                // One pixel narrower and shorter, keeping the edge pixels for the orange bar
                // below.
                hoverRect.Width = bounds.Width - 1;
                hoverRect.Height = bounds.Height - 1;
                hoverRect.Y = bounds.Y;
                g.FillRectangle(new SolidBrush(Color.White), hoverRect);

                // The orange bar is a dark, light, dark triple on the side next to the content,
                // mirrored in right-to-left.
                if (!rightToLeft)
                {
                    g.DrawLine(darkOrangePen, bounds.Right - 2, bounds.Top, bounds.Right - 2, bounds.Bottom - 1);
                    g.DrawLine(lightOrangePen, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom);
                    g.DrawLine(darkOrangePen, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom - 1);
                }
                else
                {
                    g.DrawLine(darkOrangePen, bounds.Left + 2, bounds.Top, bounds.Left + 2, bounds.Bottom - 1);
                    g.DrawLine(lightOrangePen, bounds.Left + 1, bounds.Top, bounds.Left + 1, bounds.Bottom);
                    g.DrawLine(darkOrangePen, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom - 1);
                }

            }
            // Filter rows show an icon centred in the header.
            if (row is TreeListFilterRow)
            {
                int xMove = Resources.FilterRow.Width / 2;
                g.DrawImage(Resources.FilterRow, bounds.X + bounds.Width / 2 - xMove, bounds.Y + bounds.Height / 2 - xMove);
            }

        }
        /// <summary>
        /// Paints the resizign indicator for columns.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="positionX">x position</param>
        /// <param name="positionTop">y top position</param>
        /// <param name="positionBottom">y bottom position</param>
        public virtual void PaintColumnResizeIndicator(Graphics g, int positionX, int positionTop, int positionBottom)
        {
            Pen indicatorPen = new Pen(Color.Black, 1.0f);
            g.DrawLine(indicatorPen, positionX, positionTop + 1, positionX, positionBottom - 1);
        }

        /// <summary>
        /// Paints the focus rectangle
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="bounds">requested bounds</param>
        public virtual void PaintFocusRectangle(Graphics g, Rectangle bounds)
        {
            Rectangle focusRect = bounds;
            // Shrunk by one pixel on each side so the dotted frame stays inside the cell.
            focusRect.Inflate(-1, -1);
            ControlPaint.DrawFocusRectangle(g, focusRect);
        }

        /// <summary>
        /// Paints an element which is part of a selection
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="element">element which represents part of the selection. It is only
        /// used for retrieving additionak information.</param>
        /// <param name="bounds">requested bounds</param>
        public virtual void PaintSelectedElement(Graphics g, TreeListElement element, Rectangle bounds, Color selectionBackColor)
        {
            g.FillRectangle(new SolidBrush(selectionBackColor), bounds);
        }

        /// <summary>
        /// Initializes the renderer
        /// </summary>
        /// <param name="treeListView">tree list view using the render</param>
        public virtual void Initialize(TreeListView treeListView)
        {
            // Overwrites the view's colours and group height, so values set on the view before
            // this call are replaced.
            this.treeListView = treeListView;

            // setting appropriate colors
            treeListView.SelectionForeColor = SystemColors.HighlightText;
            treeListView.BackColorContent = Color.White;
            treeListView.ForeColor = Color.Black;
            treeListView.SelectionBackColor = SystemColors.Highlight;
            rightToLeft = treeListView.RightToLeft == RightToLeft.Yes;
            treeListView.GroupHeight = 23;
            
        }

        /// <summary>
        /// Paints the column move indicator which is displayed when the user is dragging a column
        /// between other columns.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="insertBefore">defines the drop location to determin drop relativ to a column</param>
        /// <param name="columnMovingTo">column which is the base of the drop.</param>
        public virtual void PaintColumnMoveInidcator(Graphics g, bool insertBefore, TreeListColumn columnMovingTo)
        {
            int indicatorX;
            // Dropping after the column puts the line on its right edge and dropping before puts
            // it on its left edge. Both are shifted one pixel left because the pen is 2 px wide.
            if (!insertBefore)
            {
                indicatorX = columnMovingTo.Bounds.Right - 1;
            }
            else
            {
                indicatorX = columnMovingTo.Bounds.Left - 1;
            }

            using (Pen p = new Pen(colorColumnMoveIndicator, 2.0f))
            {
                g.DrawLine(p, indicatorX, columnMovingTo.Bounds.Top, indicatorX, columnMovingTo.Bounds.Bottom);
            }
           
        }

         /// <summary>
        /// Paints the expansion indicator.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="expansionBounds">bounds in which to paint the expansion indicator</param>
        /// <param name="columnBounds">last column bounds</param>
        /// <param name="isExpanded">if the row is expanded</param>
        /// <param name="hasChildren">if the row has children</param>
        public virtual void PaintExpansionIndicator(Graphics g, Rectangle expansionBounds, Rectangle columnBounds, bool isExpanded, bool hasChildren)
        {
            int x = expansionBounds.X;
            int y = expansionBounds.Y + 1;


           Image imageIndicator = isExpanded ? Resources.Expanded : Resources.Collapsed;
           // The indicator is drawn only when it fits inside the last column; otherwise it is
           // skipped entirely, not clipped.
           if (!rightToLeft)
           {
               // make sure the expansion indicator does not collide with the 
               // element painted in the last column
               if (columnBounds.Right > expansionBounds.Right)
               {
                   g.DrawImageUnscaled(imageIndicator, x, y);                   
               }
           }
           else
           {
               if (columnBounds.Left < expansionBounds.Left)
               {
                   g.DrawImageUnscaled(imageIndicator, x, y);
               }
           }
        }

        /// <summary>
        /// Paints a column which is being moved
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="column">column being moved</param>
        /// <param name="bounds">bounds being moved</param>
        public virtual void PaintMovingColumn(Graphics g, TreeListColumn column, Rectangle bounds)
        {

            // Translucent grey (alpha 80) over the dragged area, with semi-transparent black text
            // so the column reads as a ghost.
            using (SolidBrush shadingBrush = new SolidBrush(Color.FromArgb(80, Color.Gray)))
            {
                g.FillRectangle(shadingBrush, bounds);
            }

            using (SolidBrush foreColorBrush = new SolidBrush(Color.FromArgb(90, Color.Black)))
            {
                column.Paint(g, bounds, foreColorBrush);
            }
        }

        /// <summary>
        /// Color of the resize indicator which is displayed while resizing a column or row.
        /// </summary>
        public Color ColorResizeIndicator
        {
            get
            {
                return colorResizeIndicator;
            }
            set
            {
                colorResizeIndicator = value;
            }
        }

        /// <summary>
        /// Paints an indicator which is drawn while the height of a row
        /// is changing at the moment
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="y">row which is currently draggeded</param>
        public virtual void PaintRowResizeIndicator(Graphics g, int y, int leftBounds, int rightBounds)
        {
            using (Pen p = new Pen(this.ColorResizeIndicator, 1.0f))
            {
                g.DrawLine(p, leftBounds, y, rightBounds, y);
            }

        }

        /// <summary>
        /// Paints the group expansion indicator.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="group">group associated with</param>
        /// <param name="expansionBounds">bounds in which to paint</param>
        /// <param name="isExpanded">if it is expanded</param>
        public virtual void PaintGroupExpansionIndicator(Graphics g, TreeListGroup group, Rectangle expansionBounds, bool isExpanded)
        {
            // Indented 6 px into the group row.
            int x = expansionBounds.X + 6;
            int y = expansionBounds.Y + 1;


            Image imageIndicator = isExpanded ? Resources.Expanded : Resources.Collapsed;
            g.DrawImageUnscaled(imageIndicator, x, y);
        }
        /// <summary>
        /// Paints the group.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="group">group to paint</param>
        /// <param name="bounds">requested bounds</param>
        public virtual void PaintGroup(Graphics g, TreeListGroup group, Rectangle bounds)
        {


            using (SolidBrush brush = new SolidBrush(Color.WhiteSmoke))
            {
                g.FillRectangle(brush, bounds);

                // A null group value paints empty text.
                string t = group.Value != null ? group.Value.ToString() : "";

                if (!rightToLeft)
                {
                    g.DrawString(t, group.TreeListView.Font, SystemBrushes.ControlText, bounds.Left + 4, bounds.Top + 4);
                }
                else
                {
                    // Right-to-left text uses TextRenderer, aligned right with an ellipsis and
                    // keeping the caller's clip and translation.
                    TextFormatFlags format = TextFormatFlags.Right;

                    format |= TextFormatFlags.EndEllipsis | TextFormatFlags.RightToLeft | TextFormatFlags.PreserveGraphicsClipping
                        | TextFormatFlags.PreserveGraphicsTranslateTransform | TextFormatFlags.NoPadding;

                    format |= TextFormatFlags.VerticalCenter;
                    TextRenderer.DrawText(g, t, group.TreeListView.Font, bounds, SystemColors.ControlText, format);                    
                }


                // Separator on the last pixel row of the group.
                g.DrawLine(new Pen(Color.DarkGray, 1.0f), bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1);
            }
        }

        /// <summary>
        /// Paints the group box
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="bounds">requested bounds</param>
        public virtual void PaintGroupBox(Graphics g, Rectangle bounds, Font font, string groupBoxText, bool groupsAvailable)
        {
            g.FillRectangle(new SolidBrush(backColorGroupBox), bounds);

            RectangleF textRect = RectangleF.FromLTRB(bounds.Left + 4, bounds.Top, bounds.Right - 4, bounds.Bottom);

            // The hint text is shown only while no groups exist.
            if (!groupsAvailable)
            {

                StringFormat format = new StringFormat();
                format.LineAlignment = StringAlignment.Center;
                if (rightToLeft)
                {
                    format.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
                }

                g.DrawString(groupBoxText, font, new SolidBrush(Color.FromArgb(22, 22, 22)), textRect, format);
            }
        }

        /// <summary>
        /// Paints a busy wait indicator
        /// </summary>
        /// <param name="g">a graphics object</param>
        public void PaintBusyWaitIndicator(Graphics g)
        {
            RenderingMethods.PaintBusyWaitDefault(g, treeListView.ClientRectangle, treeListView.BusyWaitImage, treeListView.BusyWaitText,
                treeListView.Font, Color.White, Color.FromArgb(200, 200, 200), Color.White, Color.FromArgb(222, 222, 222), 160);
        }

        /// <summary>
        /// Paints a filter indicator which shows that the column has active filters.
        /// on it.
        /// </summary>
        /// <param name="g">a graphics object to draw</param>
        /// <param name="column">column which has an active filter</param>
        /// <param name="bounds">bounds to paint in</param>
        public void PaintColumnFilterIndicator(Graphics g, TreeListColumn column, Rectangle bounds)
        {
            // Same 25 px minimum as the sort arrow. The icon sits 20 px in from the right, which
            // matches the 16 px the sort arrow reserves.
            if (bounds.Width < 25)
            {
                return;
            }
            Image img = column.Filter.IsApplied ? filterImageApplied : filterImage;
            
            g.DrawImage(img, bounds.Right - 20, bounds.Top + 4);
        }

        /// <summary>
        /// Paints a summary row
        /// </summary>
        /// <param name="g">a graphics object to draw</param>
        /// <param name="bounds">bounds where to draw</param>
        public void PaintSummaryRow(Graphics g, Rectangle bounds)
        {
            RenderingMethods.PaintSummaryRow(g, bounds, Color.FromArgb(99, 99, 99), Color.FromArgb(244, 244, 244));
        }

        /// <summary>
        /// Paints a summary row column
        /// </summary>
        /// <param name="g">a graphics object to draw on</param>
        /// <param name="column">column where to draw</param>
        /// <param name="summarizers">summarizers which represents the summary data</param>
        /// <param name="bounds">bounds in which to draw</param>
        public void PaintSummaryRowColumn(Graphics g, TreeListColumn column, List<SummarizerBase> summarizers, Rectangle bounds)
        {
            RenderingMethods.PaintSummaryRowColumn(g, column, summarizers, bounds, Color.FromArgb(99, 99, 99), this.treeListView.Font);
        }

        /// <summary>
        /// paints the gap which is between the horizontal and vertical
        /// scroll bar.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="bounds">gap bounds to paint in</param>
        public void PaintScrollBarGap(Graphics g, Rectangle bounds)
        {
            g.FillRectangle(SystemBrushes.ControlLight, bounds);
        }

        /// <summary>
        /// Gets the scroll bar renderer
        /// </summary>
        /// <returns>Instance of the renderer for the scrollbar</returns>
        public virtual ScrollBarExRenderer GetScrollBarRenderer()
        {
            return scrollBarRenderer;
        }

        public void PaintHoveredRow(Graphics g, TreeListRow row, Rectangle bounds, Color hoverBackColor)
        {
            // Hover reuses the selection fill with the hover colour.
            PaintSelectedElement(g, row, bounds, hoverBackColor);
        }

        /// <summary>
        /// Paints an expansion indicator for row details.
        /// </summary>
        /// <param name="g">a graphics object</param>
        /// <param name="row">row which provides an expansion indicator</param>
        public void PaintRowDetailsExpansionIndicator(Graphics g, TreeListRow row, bool hoverred)
        {
            RenderingMethods.PaintRowDetailsExpansionIndicator(g, row, hoverred, Resources.Vista_Sort_Down_Grey, Resources.Vista_Sort_Up_Grey,
                Resources.Vista_Sort_Down_Grey, Resources.Vista_Sort_Up_Grey,
                Color.FromArgb(240, 240, 240), Color.FromArgb(188, 188, 188), Color.FromArgb(222, 222, 222), Color.FromArgb(166, 166, 166));
        }

        /// <summary>
        /// Paints a normal row in filter mode
        /// </summary>
        /// <param name="g">a graphics object</param>
        public void PaintFilterRowLine(Graphics g, Rectangle bounds)
        {
            using (LinearGradientBrush brush = new LinearGradientBrush(bounds, Color.FromArgb(222, 222, 222), Color.FromArgb(144, 144, 144), LinearGradientMode.Vertical))
            {
                g.FillRectangle(brush, bounds);
            }
        }
    }
}
