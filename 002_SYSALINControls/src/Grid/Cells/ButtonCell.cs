/*
 * A grid cell that paints itself as a push button using the renderer and padding of its
 * TreeListButtonColumn. A mouse click, Space or Return all go through PerformClick to the column's
 * OnCellClick. The pressed flag is set on mouse down and cleared on mouse up; each change
 * invalidates only this cell so Paint redraws it in the Pressed or Normal state. When the parent
 * column is not a TreeListButtonColumn, Paint draws nothing and clicks do nothing.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using SYSALIN.Controls.Grid.Buttons;
using SYSALIN.Controls.Grid.Columns;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Cells
{
    public class ButtonCell : TreeListCell
    {
        /// <summary>
        /// Shrinks the cell bounds by the column's PaddingButton on each side; a column of another
        /// type gets 2 pixels on each side.
        /// </summary>
        private Rectangle GetBounds(Rectangle bounds)
        {

            TreeListButtonColumn column = ParentColumn as TreeListButtonColumn;
            if (column != null)
                return GraphicUtil.GetRectangle(bounds, column.PaddingButton.Left, column.PaddingButton.Right, column.PaddingButton.Top, column.PaddingButton.Bottom);

            return GraphicUtil.GetRectangle(bounds, 2, 2, 2, 2);
        }

        /// <summary>
        /// True between mouse down and mouse up; Paint reads it to choose between the Pressed and
        /// Normal states.
        /// </summary>
        bool pressed;
        public override void OnMouseDown(MouseEventArgs e)
        {
            pressed = true;
            base.OnMouseDown(e);
            // Repaints only this cell's area, without invalidating child controls, so the button
            // shows pressed at once.
            this.TreeListView.Invalidate(this.bounds, false);
        }
        public override void OnMouseUp(MouseEventArgs e)
        {
            pressed = false;
            base.OnMouseUp(e);
            this.TreeListView.Invalidate(this.bounds, false);
        }
        public override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            PerformClick();
        }
        /// <summary>
        /// Public so code can trigger the column's click handling the same way a mouse click or key
        /// press does.
        /// </summary>
        public void PerformClick()
        {
            var btnColumn = GetButtonColumn();
            if (btnColumn != null)
                btnColumn.OnCellClick(this);
        }

        public override void OnKeyDown(Keys keys)
        {
            base.OnKeyDown(keys);
            // Only Space and Return act as a button press; other keys only reach the base handler.
            if (keys == Keys.Space || keys == Keys.Return)
                PerformClick();
        }

        TreeListButtonColumn GetButtonColumn()
        {
            return ParentColumn as TreeListButtonColumn;
        }
        public override void Paint(Graphics g, Font font, SolidBrush textBrush, Rectangle bounds, int indention, int expansionWidth)
        {
            TreeListButtonColumn column = ParentColumn as TreeListButtonColumn;
            if (column != null)
            {
                Rectangle rect = GetBounds(bounds);

                // Cells have no hover animation, so alphaHover is always 0 and the corner radius
                // is fixed at 2.
                ExButton.State state = pressed ? ExButton.State.Pressed : ExButton.State.Normal;
                ButtonRendererBase renderer = column.Renderer;
                int cornerRadius = 2;
                renderer.DrawBackground(g, rect, state, 0, cornerRadius);
                renderer.DrawBorder(g, rect, state, 0, cornerRadius);

                TreeListButtonColumn lcolumn = GetButtonColumn();

                Padding padding = lcolumn == null ? new Padding(2, 2, 2, 2) : lcolumn.PaddingText;

                // The text area is the button rectangle minus PaddingText; for example, a 100x24
                // button with padding 2 on every side gives a 96x20 text area offset by 2,2.
                Rectangle rectText = rect;
                rectText.X += padding.Left;
                rectText.Y += padding.Top;
                rectText.Width -= padding.Left + padding.Right;
                rectText.Height -= padding.Top + padding.Bottom;

                ContentAlignment textAlign = lcolumn == null ? ContentAlignment.MiddleLeft : lcolumn.TextAlign;
                ContentAlignment imageAlign = lcolumn == null ? ContentAlignment.MiddleLeft : lcolumn.ImageAlign;
                Point offset = lcolumn == null ? new Point(4, 0) : lcolumn.ImageOffset;
                // corretion text and image align
                if (CellImage != null)
                {
                    // With left-aligned text the text area moves right past the image width plus
                    // another padding.Left, so the text does not overlap the image. For example, a
                    // 16-pixel image and padding 2 move X by 18 more and cut the width from 96 to
                    // 78.
                    if (textAlign == ContentAlignment.BottomLeft ||
                        textAlign == ContentAlignment.MiddleLeft ||
                        textAlign == ContentAlignment.TopLeft)
                    {
                        rectText.X += CellImage.Size.Width;
                        rectText.X += padding.Left;
                        rectText.Width -= CellImage.Size.Width;
                        rectText.Width -= padding.Left;
                    }
                    // The image anchor is the button's top-left corner plus the column's
                    // ImageOffset.
                    Point drawPt = new Point(rect.Left + offset.X, rect.Top + offset.Y);
                    renderer.DrawImage(g, CellImage, CellImage.Size, rect.Width, rect.Height, imageAlign, drawPt, 0);
                }

                // CellFont overrides the grid font when set; the text is always drawn as enabled.
                renderer.DrawText(g, Text, CellFont ?? font, ForeColor, textAlign, rectText, 0, true, state);
            }
        }
        public ButtonCell() { }
    }
}
