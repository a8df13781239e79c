/*
 * Paints the parts of a tree list view in a light gradient style: column and row headers, selected
 * and hovered rows, groups, indicators, and summary and filter rows. Initialize must run before
 * painting. It stores the view, sets some of the view's colors and its group height, records
 * right-to-left mode, and builds the cached pens and brushes that the header methods draw with.
 * Color properties that have a paired pen or brush rebuild it on set. The other colors are read
 * each time they are used. Several painting methods create short-lived pens and brushes for each
 * call.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.ScrollBar;
using SYSALIN.Controls.Grid.Properties;
using SYSALIN.Controls.Grid.Summary;
using SYSALIN.Controls.Grid.Input;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Render
{
    public class VistaTreeListRenderer : ITreeListRenderer
    {
        /// <summary>
        /// Cached pens and brushes are built from the matching color fields in Initialize. Each
        /// color setter that has a paired pen or brush replaces it.
        /// </summary>
        private Pen borderPenHover;
        private Pen borderPen;
        private Pen borderPenDrag;
        private SolidBrush backgroundBrushSorted1;
        private SolidBrush backgroundBrushSorted2;
        private SolidBrush backgroundBrushHover1;
        private SolidBrush backgroundBrushHover2;
        private SolidBrush backgroundBrushDrag1;
        private SolidBrush backgroundBrushDrag2;
        /// <summary>
        /// Read once in Initialize from the view's RightToLeft setting. A later change on the view
        /// takes effect only after Initialize runs again.
        /// </summary>
        private bool rightToLeft = false;
        private Color borderColor = Color.FromArgb(213,213,213);
        private Color borderColorHover = Color.FromArgb(150, 217, 249);
        private Color borderColorDragColumn = Color.FromArgb(102, 153, 153);
        private Color backColorElementSelectedFrom = Color.FromArgb(241, 248, 253);
        private Color backColorElementSelectedTo = Color.FromArgb(213, 239, 252);
        private Color backColorColumnHeaderFrom = Color.White;
        private Color backColorColumnHeaderTo = Color.FromArgb(241, 242, 244);
        private Color colorMoveIndicator = Color.FromArgb(0, 0, 128);
        private Color colorResizeIndicator = Color.Black;
        private Color backColorColumnSortedFrom = Color.FromArgb(242,249,252);
        private Color backColorColumnSortedTo = Color.FromArgb(220,238,247);
        private Color backColorColumnHoverFrom = Color.FromArgb(227, 247, 255);
        private Color backColorColumnHoverTo = Color.FromArgb(186, 230, 253);
        private Color backColorColumnDragFrom = Color.FromArgb(188, 228, 249);
        private Color backColorColumnDragTo = Color.FromArgb(153, 204, 255);
        private Color backColorGroupBox = Color.LightGray;
        /// <summary>
        /// Border and gradient colors for selected and hovered rows, used by PaintElementShaded.
        /// These have no public property.
        /// </summary>
        private Color colorBorderSelection = Color.FromArgb(150,217,249);
        private Color colorSelectionFrom = Color.FromArgb(241,248,253);
        private Color colorSelectionTo = Color.FromArgb(213,239,252);
        private Color colorBorderHover = Color.FromArgb(216,240,250);
        private Color colorHoverFrom = Color.FromArgb(245,250,255);
        private Color colorHoverTo = Color.FromArgb(235,245,253);
        private TreeListView treeListView;
        /// <summary>
        /// A single instance is handed out by GetScrollBarRenderer.
        /// </summary>
        private ScrollBarExRenderer scrollBarRenderer = new ScrollBarExRenderer();
        /// <summary>
        /// When true, selected and hovered rows get a flat fill in the caller's color instead of
        /// the rounded gradient.
        /// </summary>
        private bool useSelectionBackColor = false;


        #region Properties

        public Color BorderColor
        {
            get 
            {
                return borderColor;
            }
            set
            {
                borderColor = value;
                // Rebuilding the pen here lets a new border color take effect without calling
                // Initialize again.
                borderPen = new Pen(value);
            }
        }

        public Color BorderColorHover
        {
            get
            {
                return borderColorHover;
            }
            set
            {
                borderColorHover = value;
                // This pen draws hover and sorted header outlines and the inner frame of a dragged
                // header.
                borderPenHover = new Pen(value);
            }
        }

        public Color BorderColorDragColumn
        {
            get
            {
                return borderColorDragColumn;
            }
            set
            {
                borderColorDragColumn = value;
                // This pen draws the outer frame of a dragged header.
                borderPenDrag = new Pen(value);
            }
        }

        /// <summary>
        /// Gradient colors for selected rows. They are read on each PaintSelectedElement call, so
        /// no brush is cached for them.
        /// </summary>
        public Color BackColorElementSelectedFrom
        {
            get
            {
                return backColorElementSelectedFrom;
            }
            set
            {
                backColorElementSelectedFrom = value;
            }
        }

        public Color BackColorElementSelectedTo
        {
            get
            {
                return backColorElementSelectedTo;
            }
            set
            {
                backColorElementSelectedTo = value;
            }
        }
        
        /// <summary>
        /// Gradient colors for the header background and for grouped column headers. A gradient
        /// brush is built from them on each call.
        /// </summary>
        public Color BackColorColumnHeaderFrom
        {
            get
            {
                return backColorColumnHeaderFrom;
            }
            set
            {
                backColorColumnHeaderFrom = value;
            }
        }
        
        public Color BackColorColumnHeaderTo
        {
            get
            {
                return backColorColumnHeaderTo;
            }
            set
            {
                backColorColumnHeaderTo = value;
            }
        }

        /// <summary>
        /// Color of the vertical line that marks where a moved column will be inserted.
        /// </summary>
        public Color ColorMoveIndicator
        {
            get
            {
                return colorMoveIndicator;
            }
            set
            {
                colorMoveIndicator = value;
            }
        }
        
        /// <summary>
        /// Shared by the column resize line and the row resize line.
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
        /// The sorted, hover and drag colors fill the top and bottom bands in DrawOverBackground.
        /// Each setter refreshes the matching cached brush.
        /// </summary>
        public  Color BackColorColumnSortedFrom
        {
            get
            {
                return backColorColumnSortedFrom;
            }
            set
            {
                backColorColumnSortedFrom = value;
                backgroundBrushSorted1 = new SolidBrush(value);
            }
        }


        public Color BackColorColumnSortedTo
        {
            get
            {
                return backColorColumnSortedTo;
            }
            set
            {
                backColorColumnSortedTo = value;
                backgroundBrushSorted2 = new SolidBrush(value);
            }
        }
        public  Color BackColorColumnHoverFrom
        {
            get
            {
                return backColorColumnHoverFrom;
            }
            set
            {
                backColorColumnHoverFrom = value;
                backgroundBrushHover1 = new SolidBrush(value);
            }
        }


        public Color BackColorColumnHoverTo
        {
            get
            {
                return backColorColumnHoverTo;
            }
            set
            {
                backColorColumnHoverTo = value;
                backgroundBrushHover2 = new SolidBrush(value);
            }
        }
        public Color BackColorColumnDragFrom
        {
            get
            {
                return backColorColumnDragFrom;
            }
            set
            {
                backColorColumnDragFrom = value;
                backgroundBrushDrag1 = new SolidBrush(value);
            }
        }


        public Color BackColorColumnDragTo
        {
            get
            {
                return backColorColumnDragTo;
            }
            set
            {
                backColorColumnDragTo = value;
                backgroundBrushDrag2 = new SolidBrush(value);
            }
        }

        /// <summary>
        /// Fill color for the whole group box area.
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

        #endregion


        
        #region Initialize
        /// <summary>
        /// Stores the view and overwrites its content back color, fore color and selection fore
        /// color. As a result, colors the host set before Initialize are replaced by this style's
        /// colors.
        /// </summary>
        public virtual void Initialize(TreeListView treeListView)
        {
            this.treeListView = treeListView;
            treeListView.SelectionForeColor = SystemColors.ControlText;
            treeListView.BackColorContent = Color.White;
            treeListView.ForeColor = Color.Black;

            // Builds every cached pen and brush from the current property values, so colors
            // assigned before Initialize also take effect.
            borderPen = new Pen(BorderColor);
            borderPenHover = new Pen(BorderColorHover);
            borderPenDrag = new Pen(BorderColorDragColumn);
            backgroundBrushSorted1 = new SolidBrush(BackColorColumnSortedFrom);
            backgroundBrushSorted2 = new SolidBrush(BackColorColumnSortedTo);
            backgroundBrushHover1 = new SolidBrush(BackColorColumnHoverFrom);
            backgroundBrushHover2 = new SolidBrush(BackColorColumnHoverTo);
            backgroundBrushDrag1 = new SolidBrush(BackColorColumnDragFrom);
            backgroundBrushDrag2 = new SolidBrush(BackColorColumnDragTo);
            rightToLeft = treeListView.RightToLeft == RightToLeft.Yes;
            
            // Sets the height the view uses for group rows while this renderer is active.
            this.treeListView.GroupHeight = 23;
        }
        #endregion

        #region Table
        /// <summary>
        /// Draws the outline with the cached border pen. DrawRectangle covers Width + 1 by Height +
        /// 1 pixels.
        /// </summary>
        public virtual void PaintBorder(Graphics g, Rectangle bounds)
        {
            g.DrawRectangle(borderPen, bounds);
        }
        #endregion // Table

        #region Column Header

        #region PaintColumnHeaderBackground
        /// <summary>
        /// Fills the header with a vertical gradient and draws a border line along the bottom. The
        /// fill is shrunk by one pixel at the top and at the bottom, and the line at Y + Height
        /// lies just below the bounds. For example, bounds (0, 0, 100, 24) give fill rows 1 to 22
        /// and a line at y = 24.
        /// </summary>
        public void PaintColumnHeaderBackGround(Graphics g, Rectangle bounds)
        {
            using (LinearGradientBrush backgroundBrush = new LinearGradientBrush(
                       bounds,
                       BackColorColumnHeaderFrom,
                       BackColorColumnHeaderTo,
                       LinearGradientMode.Vertical))
            {
                Rectangle bounds2 = bounds;
                bounds2.Inflate(0, -1);
                g.FillRectangle(backgroundBrush, bounds2);
                g.DrawLine(borderPen,
                    bounds.X,
                    bounds.Y + bounds.Height,
                    bounds.Width + bounds.X,
                    bounds.Y + bounds.Height
                    );
            }
        }
        #endregion // PaintColumnHeaderBackground

        #region PaintColumnHeader
        /// <summary>
        /// Picks one header style in priority order: dragged, then hovered, then sorted, then
        /// grouped, then plain. A column that is both hovered and sorted is drawn as hovered. The
        /// column's own content is then painted on top with the control text brush. A null column
        /// draws nothing.
        /// </summary>
        public virtual void PaintColumnHeader(Graphics g,
            TreeListColumn column,
            Rectangle bounds,
            bool isDragColumn)
        {
            if (column != null)
            {
                if (isDragColumn) // this column is currently dragged
                {
                    DrawOverBackground(g, bounds, backgroundBrushDrag1, backgroundBrushDrag2);
                    DrawDragLines(g, bounds);
                }
                else if (column.IsHovered) // this column is hovered
                {
                    DrawOverBackground(g, bounds, backgroundBrushHover1, backgroundBrushHover2);
                    DrawHoverOrSortedLines(g, bounds);
                }
                else if (column.TreeListView.SortColumn == column) // this column is sorted
                {
                    DrawOverBackground(g, bounds, backgroundBrushSorted1, backgroundBrushSorted2);
                    DrawHoverOrSortedLines(g, bounds);
                }
                else if (column.Grouped)
                {
                    using (LinearGradientBrush backgroundBrush = new LinearGradientBrush(
                               bounds,
                               BackColorColumnHeaderFrom,
                               BackColorColumnHeaderTo,
                               LinearGradientMode.Vertical))
                    {
                        Rectangle bounds2 = bounds;
                        g.FillRectangle(backgroundBrush, bounds2);
                        // The grouped header fills the full bounds without the one-pixel inset,
                        // and its bottom line stops one pixel short of the right edge.
                        g.DrawLine(borderPen,
                            bounds.X,
                            bounds.Y + bounds.Height,
                            bounds.Width + bounds.X - 1,
                            bounds.Y + bounds.Height
                            );
                    }
                }
                else
                {
                    // A plain header gets only a separator on its trailing edge: the right-most
                    // pixel column in left-to-right mode, the left edge in right-to-left mode.
                    int xPos = (rightToLeft) ? bounds.Left : (bounds.Right - 1);
                    g.DrawLine(borderPen, xPos, bounds.Top, xPos, bounds.Bottom - 1);
                }

                column.Paint(
                    g,
                    bounds,
                    SystemBrushes.ControlText);
            }
        }
        #endregion PaintColumnHeader

        #region Hover, Sorted, Drag
        /// <summary>
        /// Fills the header in two bands, starting one pixel in from the left: the top band is 40%
        /// of the height and the bottom band 60%, each rounded on its own. The two rounded heights
        /// always add up to the full height. For example, height 23 gives round(9.2) = 9 on top and
        /// round(13.8) = 14 below.
        /// </summary>
        private void DrawOverBackground(Graphics g, Rectangle bounds, Brush brush1, Brush brush2)
        {
            Rectangle topBackgroundBounds = new Rectangle();
            topBackgroundBounds.X = bounds.X + 1;
            topBackgroundBounds.Width = bounds.Width - 1;
            topBackgroundBounds.Height = (int)Math.Round(bounds.Height * 0.4);
            topBackgroundBounds.Y = bounds.Y;
            g.FillRectangle(brush1, topBackgroundBounds);

            Rectangle bottomBackgroundBounds = new Rectangle();
            bottomBackgroundBounds.X = topBackgroundBounds.X;
            bottomBackgroundBounds.Width = topBackgroundBounds.Width;
            bottomBackgroundBounds.Y = topBackgroundBounds.Y + topBackgroundBounds.Height;
            bottomBackgroundBounds.Height = (int)Math.Round(bounds.Height * 0.6);
            g.FillRectangle(brush2, bottomBackgroundBounds);
        }

        /// <summary>
        /// Outlines the bottom edge (one pixel below the bounds), the left edge and the right edge
        /// in the hover border color. The top edge is left open.
        /// </summary>
        private void DrawHoverOrSortedLines(Graphics g, Rectangle bounds)
        {
            g.DrawLine(borderPenHover, bounds.X, bounds.Bottom, bounds.Right - 1, bounds.Bottom);
            g.DrawLine(borderPenHover, bounds.X, bounds.Top, bounds.X, bounds.Bottom - 1);
            g.DrawLine(borderPenHover, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1);
        }

        /// <summary>
        /// Draws a double frame on the top, left and right edges. The outer line uses the drag
        /// color, and the inner line, one pixel in, uses the hover color. The bottom edge is not
        /// framed.
        /// </summary>
        private void DrawDragLines(Graphics g, Rectangle bounds)
        {
            g.DrawLine(borderPenDrag, bounds.X, bounds.Top, bounds.Width + bounds.X - 1, bounds.Top);
            g.DrawLine(borderPenHover, bounds.X + 1, bounds.Top + 1, bounds.Width + bounds.X - 2, bounds.Top + 1);
            g.DrawLine(borderPenDrag, bounds.X, bounds.Top + 1, bounds.X, bounds.Bottom - 2);
            g.DrawLine(borderPenDrag, bounds.Right - 1, bounds.Top + 1, bounds.Right - 1, bounds.Bottom - 2);
            g.DrawLine(borderPenHover, bounds.X + 1, bounds.Top + 1, bounds.X + 1, bounds.Bottom - 2);
            g.DrawLine(borderPenHover, bounds.Right - 2, bounds.Top + 1, bounds.Right - 2, bounds.Bottom - 2);
        }
        #endregion // Hover, Sorted, DragColumn

        #region PaintColumnResizeIndicator
        /// <summary>
        /// A one-pixel vertical line at positionX that spans the given top and bottom.
        /// </summary>
        public virtual void PaintColumnResizeIndicator(Graphics g, int positionX, int positionTop, int positionBottom)
        {
            using (Pen indicatorPen = new Pen(ColorResizeIndicator, 1))
            {
                g.DrawLine(indicatorPen, positionX, positionTop, positionX, positionBottom);
            }
        }
        #endregion

        #region PaintFocusRectangle
        /// <summary>
        /// Shrinks the bounds by one pixel on every side, so the dotted focus rectangle sits inside
        /// the cell edges.
        /// </summary>
        public virtual void PaintFocusRectangle(Graphics g, Rectangle bounds)
        {
            Rectangle focusBounds = bounds;
            focusBounds.Inflate(-1, -1);
            ControlPaint.DrawFocusRectangle(g, focusBounds);
        }
        #endregion

        #region PaintSortIndicator
        /// <summary>
        /// Skips unsorted columns and headers narrower than 25 pixels. The arrow is drawn at its
        /// native size, with its left edge 2 pixels left of the header's center. For example, X 100
        /// and width 80 give x = 138 and y = top + 2.
        /// </summary>
        public virtual void PaintColumnSortIndicator(Graphics g, TreeListColumn column, Rectangle bounds)
        {
            if (column.SortDirection == SortOrder.None || bounds.Width < 25)
                return;
            Image arrow = (column.SortDirection == SortOrder.Ascending)
                      ? Resources.Vista_Sort_Up : Resources.Vista_Sort_Down;

            g.DrawImageUnscaled(arrow, new Point(bounds.Left + (bounds.Width) / 2 - 2, bounds.Top + 2));
        }
        #endregion // PaintSortIndicator

        #endregion // Column Header

        #region Row Header
        #region PaintRowColumnHeaderBackGround
        /// <summary>
        /// Draws only when part of the bounds lies right of x = 0. Paints the header gradient
        /// first, then a separator on the inner edge: at Right in left-to-right mode and at Left -
        /// 1 in right-to-left mode, so the line sits just outside the bounds.
        /// </summary>
        public virtual void PaintRowColumnHeaderBackGround(Graphics g, Rectangle bounds)
        {
            if (bounds.Right > 0)
            {
                int xPos = (!rightToLeft) ? bounds.Right : bounds.Left - 1;

                PaintColumnHeaderBackGround(g, bounds);
                g.DrawLine(borderPen, xPos, bounds.Top, xPos, bounds.Bottom - 1);
            }
        }
        #endregion

        #region PaintRowHeader
        /// <summary>
        /// Draws nothing in this renderer.
        /// </summary>
        public virtual void PaintRowColumnHeader(Graphics g, Rectangle bounds)
        {
        }

        /// <summary>
        /// Row header backgrounds reuse the column header gradient and its bottom line. The row
        /// argument is not consulted.
        /// </summary>
        public virtual void PaintRowHeadersBackground(Graphics g, TreeListRow row, Rectangle bounds)
        {
            PaintColumnHeaderBackGround(g, bounds);
        }

        /// <summary>
        /// Draws a separator just outside the edge that faces the cells, chosen by right-to-left
        /// mode as in the row column header. Also draws a line along the bottom edge, both in the
        /// border color.
        /// </summary>
        public virtual void PaintRowHeader(Graphics g, TreeListRow row, Rectangle bounds)
        {
            int xPos = (!rightToLeft) ? bounds.Right : bounds.Left - 1;

            g.DrawLine(borderPen, xPos, bounds.Top, xPos, bounds.Bottom - 1);
            g.DrawLine(borderPen, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);
        }
        #endregion
        #endregion

        #region Element
        /// <summary>
        /// With UseSelectionBackColor, fills the bounds flat with the caller's color. Otherwise
        /// draws a rounded gradient in the selected colors with the selection border.
        /// </summary>
        public virtual void PaintSelectedElement(Graphics g, TreeListElement element, Rectangle bounds, Color selectionBackColor)
        {
            if (UseSelectionBackColor)
            {
                using (SolidBrush b = new SolidBrush(selectionBackColor))
                {
                    g.FillRectangle(b, bounds);
                }
            }
            else
            {
                PaintElementShaded(g, bounds, colorBorderSelection, BackColorElementSelectedFrom, BackColorElementSelectedTo);
            }
        }

        /// <summary>
        /// GraphicUtil gives an inset rectangle and a rounded path around it, and only that path is
        /// filled and outlined. The gradient brush spans the full bounds rather than the inset
        /// rectangle. The local pen here hides the cached borderPen field.
        /// </summary>
        private void PaintElementShaded(Graphics g, Rectangle bounds, Color colorBorder, Color colorFrom, Color colorTo)
        {
            Rectangle rectangle = GraphicUtil.GetRectangle(bounds, 1, 0, 2);
            GraphicsPath path = GraphicUtil.RoundRect(rectangle, 2);

            using (LinearGradientBrush brush = new LinearGradientBrush(
                       bounds,
                       colorFrom,
                       colorTo,
                       LinearGradientMode.Vertical
                       )
                   )
            {
                g.FillPath(brush, path);
            }

            using (Pen borderPen = new Pen(colorBorder))
            {
                g.DrawPath(borderPen, path);
            }
        }

        /// <summary>
        /// In flat mode, hover reuses PaintSelectedElement with the hover color. Otherwise the row
        /// is shaded like a selection, but with the lighter hover colors and hover border.
        /// </summary>
        public virtual void PaintHoveredRow(Graphics g, TreeListRow row, Rectangle bounds, Color hoverBackColor)
        {
            if (UseSelectionBackColor)
            {
                PaintSelectedElement(g, row, bounds, hoverBackColor);
                return;
            }
            PaintElementShaded(g, bounds, colorBorderHover, colorHoverFrom, colorHoverTo);
        }

        public bool UseSelectionBackColor
        {
            get { return useSelectionBackColor; }
            set { useSelectionBackColor = value; }
        }
        #endregion // Element

        #region Moving Column
        /// <summary>
        /// Draws the insertion line over the target column. When inserting before, it goes one
        /// pixel left of the column's left edge. When inserting after, it goes on the column's last
        /// pixel column.
        /// </summary>
        public virtual void PaintColumnMoveInidcator(
            Graphics g,
            bool insertBefore,
            TreeListColumn columnMovingTo
            )
        {
            int xPosition = (!insertBefore) ?
                                columnMovingTo.Bounds.Right - 1 :
                                columnMovingTo.Bounds.Left - 1;
            using (Pen indicatorPen = new Pen(ColorMoveIndicator, 1))
            {
                g.DrawLine(
                    indicatorPen,
                    xPosition,
                    columnMovingTo.Bounds.Top,
                    xPosition,
                    columnMovingTo.Bounds.Bottom - 1
                    );
            }
        }
        #endregion // Moving Column

        #region PaintExpansionIndicator
        /// <summary>
        /// Picks the expanded or collapsed image and draws it at native size, one pixel below the
        /// top of the expansion box. The image is drawn only when the column extends past the box
        /// on the trailing side. For example, in left-to-right mode a column right edge of 200 with
        /// a box right edge of 210 draws nothing.
        /// </summary>
        public virtual void PaintExpansionIndicator(
            Graphics g,
            Rectangle expansionBounds,
            Rectangle columnBounds,
            bool isExpanded, bool hasChildren)
        {
            int x = expansionBounds.X;
            int y = expansionBounds.Y + 1;
            Image img = (isExpanded) ?
                        Resources.Expanded_Vista :
                        Resources.Collapsed_Vista;

            if (rightToLeft)
            {
                if (columnBounds.Left < expansionBounds.Left)
                    g.DrawImageUnscaled(img, x, y);
            }
            else
            {
                if (columnBounds.Right > expansionBounds.Right)
                    g.DrawImageUnscaled(img, x, y);
            }
        }
        #endregion

        #region Paint Moving Column
        /// <summary>
        /// Draws the dragged column as a translucent gray block, with its content in translucent
        /// black, so whatever lies underneath stays visible.
        /// </summary>
        public virtual void PaintMovingColumn(
            Graphics g,
            TreeListColumn column,
            Rectangle bounds
            )
        {
            using (SolidBrush backgroundBrush = new SolidBrush(Color.FromArgb(80, Color.Gray)))
            {
                g.FillRectangle(backgroundBrush, bounds);
            }
            using (SolidBrush brush = new SolidBrush(Color.FromArgb(90, Color.Black)))
            {
                column.Paint(
                    g,
                    bounds,
                    brush);
            }
        }
        #endregion // PaintMovingColumn

        #region PaintRowResizeIndicator
        /// <summary>
        /// A one-pixel horizontal line at y, from leftBounds to rightBounds.
        /// </summary>
        public virtual void PaintRowResizeIndicator(
            Graphics g,
            int y,
            int leftBounds,
            int rightBounds)
        {
            using (Pen indicatorPen = new Pen(ColorResizeIndicator, 1))
            {
                g.DrawLine(indicatorPen, leftBounds, y, rightBounds, y);
            }
        }
        #endregion

        #region PaintGroup
        /// <summary>
        /// Draws the group expand or collapse image at native size, 6 pixels right of and 1 pixel
        /// below the box origin.
        /// </summary>
        public virtual void PaintGroupExpansionIndicator(
            Graphics g,
            TreeListGroup group,
            Rectangle expansionBounds,
            bool isExpanded)
        {
            int x = expansionBounds.X + 6;
            int y = expansionBounds.Y + 1;
            Image img = (isExpanded) ?
                        Resources.Group_Expanded_Vista :
                        Resources.Group_Collapsed_Vista;

            g.DrawImageUnscaled(img, x, y);
        }

        /// <summary>
        /// Writes the group value (empty text for a null value) 5 pixels below the top. Then draws
        /// a rule at the text's vertical middle, from 4 pixels past the text to 4 pixels before the
        /// right edge. For example, text 60 wide and 14 high at left 0 and top 0 gives a line at y
        /// = 12 starting at x = 64.
        /// </summary>
        public virtual void PaintGroup(
            Graphics g,
            TreeListGroup group,
            Rectangle bounds)
        {
            string groupValue = (group.Value != null) ? group.Value.ToString() : "";
            using (SolidBrush brush = new SolidBrush(Color.FromArgb(0, 51, 153)))
            {
                SizeF valueSize = g.MeasureString(groupValue, group.TreeListView.Font);
                int lineBoundsY = (int)(valueSize.Height / 2) + bounds.Top + 5;

                g.DrawString(groupValue, group.TreeListView.Font, brush, bounds.Left, bounds.Top + 5);
                g.DrawLine(new Pen(Color.FromArgb(176, 191, 222), 1), bounds.Left + valueSize.Width + 4, lineBoundsY, bounds.Right - 4, lineBoundsY);
            }
        }
        #endregion

        #region Additional Painting
        public virtual void PaintGroupBox(
            Graphics g,
            Rectangle bounds,
            Font font,
            string groupBoxText,
            bool groupsAvailable)
        {
            // Fills the whole box. Text is added only when there are no groups.
            g.FillRectangle(new SolidBrush(backColorGroupBox), bounds);
            
            // Keeps a 4-pixel margin on the left and right of the text.
            RectangleF textBounds = RectangleF.FromLTRB(bounds.Left + 4, bounds.Top, bounds.Right - 4, bounds.Bottom);
            
            // Shows the prompt text, vertically centered, only while no groups exist. It runs
            // right to left when the view was in that mode at Initialize.
            if (!groupsAvailable)
            {
                StringFormat format = new StringFormat();
                format.LineAlignment = StringAlignment.Center;

                if (rightToLeft)
                {
                    format.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
                }

                g.DrawString(groupBoxText, font, new SolidBrush(Color.FromArgb(22, 22, 22)), textBounds, format);
            }
        }

        /// <summary>
        /// Delegates to the shared busy-wait painter over the whole client area of the view stored
        /// by Initialize. Passes the view's image, text and font together with this style's fixed
        /// colors.
        /// </summary>
        public virtual void PaintBusyWaitIndicator(Graphics g)
        {
            RenderingMethods.PaintBusyWaitDefault(
                g,
                treeListView.ClientRectangle,
                treeListView.BusyWaitImage,
                treeListView.BusyWaitText,
                treeListView.Font,
                Color.White,
                Color.FromArgb(200, 200, 200),
                Color.White,
                Color.FromArgb(222, 222, 222),
                160);
        }

        /// <summary>
        /// Skips headers narrower than 25 pixels. Otherwise draws the applied or plain filter image
        /// 20 pixels left of the right edge and 4 pixels below the top.
        /// </summary>
        public virtual void PaintColumnFilterIndicator(Graphics g, TreeListColumn column, Rectangle bounds)
        {
            if (bounds.Width < 25)
                return;
            Image filterArrow = (column.Filter.IsApplied) ? Resources.Filter_Office_Applied : Resources.Filter_Office;

            g.DrawImage(filterArrow, new Point(bounds.Right - 20, bounds.Top + 4));
        }
        #endregion

        #region Summary
        /// <summary>
        /// The summary row is painted by the shared helper, with this style's dark text color and
        /// light gray background.
        /// </summary>
        public virtual void PaintSummaryRow(Graphics g, Rectangle bounds)
        {
            RenderingMethods.PaintSummaryRow(g, bounds, Color.FromArgb(22, 22, 22), Color.FromArgb(244, 244, 244));
        }

        /// <summary>
        /// Each summary cell is drawn by the shared helper, using the view's font and the same dark
        /// text color as the summary row.
        /// </summary>
        public virtual void PaintSummaryRowColumn(Graphics g, TreeListColumn column, List<SummarizerBase> summarizers, Rectangle bounds)
        {
            RenderingMethods.PaintSummaryRowColumn(g, column, summarizers, bounds, Color.FromArgb(22, 22, 22), treeListView.Font);
        }
        #endregion

        #region ScrollBar
        /// <summary>
        /// Fills the gap between the scroll bars with the system light control color.
        /// </summary>
        public virtual void PaintScrollBarGap(Graphics g, Rectangle bounds)
        {
            g.FillRectangle(SystemBrushes.ControlLight, bounds);
        }

        /// <summary>
        /// Returns the same instance every time, so any change made to it is seen by every caller.
        /// </summary>
        public virtual ScrollBarExRenderer GetScrollBarRenderer()
        {
            return scrollBarRenderer;
        }
        #endregion ScrollBar

        #region Row Details
        /// <summary>
        /// Passes the hovered flag to the shared helper, along with the sort arrow images, their
        /// grey variants and this style's color pairs.
        /// </summary>
        public virtual void PaintRowDetailsExpansionIndicator(Graphics g, TreeListRow row, bool hoverred)
        {
            RenderingMethods.PaintRowDetailsExpansionIndicator(
                g,
                row,
                hoverred,
                Resources.Vista_Sort_Down,
                Resources.Vista_Sort_Up,
                Resources.Vista_Sort_Down_Grey,
                Resources.Vista_Sort_Up_Grey,
                Color.FromArgb(240, 240, 240),
                Color.FromArgb(188, 188, 188),
                Color.FromArgb(227, 247, 255),
                Color.FromArgb(190, 210, 255));
        }
        #endregion Row Details

        #region Filter
        /// <summary>
        /// Fills the filter row line with a vertical gradient from light gray at the top to darker
        /// gray at the bottom.
        /// </summary>
        public virtual void PaintFilterRowLine(Graphics g, Rectangle bounds)
        {
            using (LinearGradientBrush backgroundBrush = new LinearGradientBrush(
                       bounds,
                       Color.FromArgb(222, 222, 222),
                       Color.FromArgb(144, 144, 144),
                       LinearGradientMode.Vertical))
            {
                g.FillRectangle(backgroundBrush, bounds);
            }
        }
        #endregion
    }
}
