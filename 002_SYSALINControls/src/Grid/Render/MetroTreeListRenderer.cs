/*
 * Draws a flat, Metro-style look for the tree list view, on top of a shared Office renderer base.
 * Initialize must run first: it sets the border pen, applies the view's Metro color scheme to both
 * this renderer and the view, and fixes the group height. The paint overrides then fill column
 * headers, the scroll-bar gap and the filter-row line with those scheme colors. The scroll-bar
 * renderer is a single instance that is re-themed from the view's current scheme each time it is
 * requested.
 */
using System.Drawing;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.ScrollBar;

namespace SYSALIN.Controls.Grid.Render
{
    public class MetroTreeListRenderer : OfficTreeListRendererBase {
        /// <summary>
        /// Brush color for column header text, settable through ForeColorColumn.
        /// </summary>
        private Color foreColorColumn = Color.FromArgb(140, 140, 140);
        /// <summary>
        /// Fill for the corner gap between the scroll bars; ApplyColorScheme overwrites it for the
        /// listed schemes.
        /// </summary>
        private Color scrollBarGapColor = Color.FromArgb(167, 172, 176);
        private ScrollBarExRendererMetro scrollBarRenderer = new ScrollBarExRendererMetro();
        public Color ForeColorColumn {
            get { return foreColorColumn; }
            set { foreColorColumn = value; }
        }
        public Color ScrollBarGapColor {
            get { return scrollBarGapColor; }
            set { scrollBarGapColor = value; }
        }

        /// <summary>
        /// ApplyColorScheme reads and writes the treeListView field, so that field must already be
        /// set when it runs here.
        /// </summary>
        public override void Initialize(TreeListView treeListView) {
            base.Initialize(treeListView);
            borderPen = new Pen(Color.FromArgb(213, 213, 213));
            ApplyColorScheme(treeListView.MetroColorScheme);
            this.treeListView.GroupHeight = 48;
            UseSelectionBackColor = true;
        }

        /// <summary>
        /// Orange, Red and Blue share one light palette and Black has a dark one. Any other scheme
        /// value changes no colors, though the focus rectangle is still turned off. Black leaves
        /// both divider colors as they were.
        /// </summary>
        public void ApplyColorScheme(MetroScheme color) {
            switch (color) {
                case MetroScheme.Orange:
                case MetroScheme.Red:
                case MetroScheme.Blue:
                    dividerColor = Color.FromArgb(167, 172, 176);
                    dividerColor2 = Color.FromArgb(167, 172, 176);
                    BackColorColumnHeaderFrom = Color.FromArgb(216, 216, 216);
                    ColorResizeIndicator = Color.FromArgb(216, 216, 216);
                    ColorMoveIndicator = Color.FromArgb(167, 172, 176);
                    groupboxBackColor = Color.FromArgb(252, 252, 252);
                    scrollBarGapColor = Color.WhiteSmoke;
                    treeListView.BackColorContent = Color.White;
                    treeListView.ForeColor = Color.Black;
                    treeListView.SelectionForeColor = Color.Black;
                    // Selected rows take the header background shade, for example 216,216,216 in
                    // the light palette.
                    treeListView.SelectionBackColor = BackColorColumnHeaderFrom;
                    break;
                case MetroScheme.Black:
                    BackColorColumnHeaderFrom = Color.FromArgb(40, 40, 40);
                    scrollBarGapColor = Color.FromArgb(40, 40, 40);
                    groupboxBackColor = Color.Black;
                    ColorResizeIndicator = Color.FromArgb(167, 172, 176);
                    ColorMoveIndicator = Color.FromArgb(167, 172, 176);
                    treeListView.BackColorContent = Color.Black;
                    treeListView.ForeColor = Color.White;
                    treeListView.SelectionForeColor = Color.White;
                    treeListView.SelectionBackColor = BackColorColumnHeaderFrom;
                    break;
            }
            treeListView.ShowFocusRectangle = false;
        }
        /// <summary>
        /// A null column paints nothing, and the brush is disposed once the column has drawn
        /// itself.
        /// </summary>
        public override void PaintColumnHeader(Graphics g, TreeListColumn column, Rectangle bounds, bool isDragColumn) {
            if (column != null) {
                using (SolidBrush solidBrash = new SolidBrush(foreColorColumn)) {
                    column.Paint(g, bounds, solidBrash);
                }
            }
        }
        public override void PaintColumnHeaderBackGround(Graphics g, Rectangle bounds) {
            using (SolidBrush solidBrash = new SolidBrush(BackColorColumnHeaderFrom)) {
                Rectangle rc = bounds;
                g.FillRectangle(solidBrash, rc);
            }
        }
        public override void PaintBorder(Graphics g, Rectangle bounds) {

        }
        /// <summary>
        /// The scheme is applied again on every call, so a scheme change on the view after
        /// Initialize still reaches the scroll bars.
        /// </summary>
        public override ScrollBarExRenderer GetScrollBarRenderer() {
            scrollBarRenderer.ApplyColorScheme(treeListView.MetroColorScheme);
            return scrollBarRenderer;
        }
        public override void PaintScrollBarGap(Graphics g, Rectangle bounds) {
            using (SolidBrush solidBrash = new SolidBrush(scrollBarGapColor)) {
                g.FillRectangle(solidBrash, bounds);
            }
        }
        /// <summary>
        /// Hovered rows get the same fill as selected rows, in the view's selection back color.
        /// </summary>
        public override void PaintHoveredRow(Graphics g, TreeListRow row, Rectangle Bounds, Color hoverBackColor) {
            base.PaintSelectedElement(g, row, Bounds, treeListView.SelectionBackColor);
        }
        /// <summary>
        /// Uses the grey sort-arrow images in both image pairs, with light grey colors for the
        /// indicator.
        /// </summary>
        public override void PaintRowDetailsExpansionIndicator(Graphics g, TreeListRow row, bool hoverred) {
            RenderingMethods.PaintRowDetailsExpansionIndicator(g, row, hoverred,
                Properties.Resources.Vista_Sort_Down_Grey,
                Properties.Resources.Vista_Sort_Up_Grey,
                Properties.Resources.Vista_Sort_Down_Grey,
                Properties.Resources.Vista_Sort_Up_Grey,
                Color.FromArgb(240, 240, 240),
                Color.FromArgb(240, 240, 240),
                Color.FromArgb(211, 211, 211),
                Color.FromArgb(211, 211, 211)
            );
        }
        public override void PaintFilterRowLine(Graphics g, Rectangle bounds) {
            using (SolidBrush b = new SolidBrush(Color.FromArgb(211, 211, 211))) {
                g.FillRectangle(b, bounds);
            }
        }
    }
}
