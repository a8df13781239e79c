/*
 * Turns mouse wheel, mouse-down, drag and mouse-up events on a TreeListView into scrolling and
 * selection changes. The view calls ApplyMouseRowSelection or ApplyMouseCellSelection on press and
 * while dragging, and ApplyMouseRowUpSelect or ApplyMouseCellUpSelect on release. When dragging is
 * allowed, a press on an already selected element keeps the whole selection so it can be dragged,
 * and the release then shrinks it to that element. Shift and Ctrl state is read from
 * Control.ModifierKeys at call time, and SelectionUtil holds the shared anchor state
 * (LastSelectWithShift, CurrentSelectionBlock) between clicks.
 */
using System;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.ScrollBar;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Input
{
    /// <summary>
    /// Implements handling mouse input events for the TreeListView.
    /// </summary>
    internal class MouseInputHandler : InputHandlerBase
    {
        /// <summary>
        /// Fixed scroll step in scroll bar units for one wheel notch, whatever the size of the
        /// wheel delta.
        /// </summary>
        private const int WHEEL_SCROLL = 56;

        public MouseInputHandler(TreeListView treeListView)
            : base(treeListView)
        {
        }

        #region Public methods

        /// <summary>
        /// Applies mouse wheel events.
        /// </summary>
        /// <param name="e">Mouse event argument.</param>
        public virtual void ApplyMouseWheel(System.Windows.Forms.MouseEventArgs e)
        {
            try
            {
                VScrollBarEx scrollBar = this.treeListView.VerticalScrollBar;
                // Only the sign of the quotient is used. For example, e.Delta of -120 with
                // WheelDelta 120 gives -1 and scrolls down by WHEEL_SCROLL; any value that is not
                // negative, including 0, scrolls up.
                int delta = e.Delta / this.treeListView.WheelDelta;

                if (delta < 0)
                {
                    // Clamps at Maximum. For example, Value 980 with Maximum 1000 goes to 1000
                    // instead of 1036.
                    if (scrollBar.Value + WHEEL_SCROLL > scrollBar.Maximum)
                    {
                        scrollBar.Value = scrollBar.Maximum;
                    }
                    else
                    {
                        scrollBar.Value += WHEEL_SCROLL;
                    }
                }
                else if (scrollBar.Value - WHEEL_SCROLL < scrollBar.Minimum)
                {
                    scrollBar.Value = scrollBar.Minimum;
                }
                else
                {
                    scrollBar.Value -= WHEEL_SCROLL;
                }

                // The scroll bar change alone does not repaint the grid, so the view is
                // invalidated here.
                this.treeListView.Invalidate();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Applies mouse cell up selection.
        /// </summary>
        /// <param name="e">Mouse event arguments.</param>
        /// <param name="cell">Mouse down occurs in that cell.</param>
        public virtual void ApplyMouseCellUpSelect(MouseEventArgs e, TreeListCell cell)
        {
            // With single selection the mouse-down handler has already settled the selection, so
            // release does nothing.
            if (!this.treeListView.MultiSelect)
            {
                return;
            }

            // With range selection and no dragging, the drag-select done on mouse-down is final
            // and must not be collapsed on release.
            if (this.treeListView.MultiSelect && this.treeListView.RangeSelect && this.treeListView.AllowDrag == false)
            {
                return;
            }

            bool shift = (Control.ModifierKeys & Keys.Shift) == Keys.Shift;
            bool ctrl = (Control.ModifierKeys & Keys.Control) == Keys.Control;

            // Modifier clicks built up the selection on mouse-down, so it is kept.
            if (shift || ctrl)
            {
                return;
            }

            // Only a plain click on a cell that stayed selected reaches here; the selection
            // shrinks to that cell, which mouse-down left untouched so a drag could start.
            if (cell.IsSelected)
            {
                SelectionUtil.ApplySingleCellSelect(this.treeListView, cell);
            }
        }

        /// <summary>
        /// Applies selection when mouse button is up.
        /// </summary>
        /// <param name="e">Mouse event arguments.</param>
        /// <param name="row">Mouse down occurs upon that row.</param>
        public virtual void ApplyMouseRowUpSelect(MouseEventArgs e, TreeListRow row)
        {
            // Same rules as ApplyMouseCellUpSelect, applied to rows.
            if (!this.treeListView.MultiSelect)
            {
                return;
            }

            if (this.treeListView.MultiSelect && this.treeListView.RangeSelect && this.treeListView.AllowDrag == false)
            {
                return;
            }

            bool shift = (Control.ModifierKeys & Keys.Shift) == Keys.Shift;
            bool ctrl = (Control.ModifierKeys & Keys.Control) == Keys.Control;

            if (shift || ctrl)
            {
                return;
            }

            if (row.IsSelected)
            {
                SelectionUtil.ApplySingleRowSelect(this.treeListView, row);
            }
        }

        /// <summary>
        /// Applies row selection.
        /// </summary>
        /// <param name="e">Mouse event arguments.</param>
        /// <param name="row">Mouse down occurs upon that row.</param>
        public virtual void ApplyMouseRowSelection(MouseEventArgs e, TreeListRow row, bool moving)
        {
            if (!this.treeListView.MultiSelect)
            {
                SelectionUtil.ApplySingleRowSelect(this.treeListView, row);
                return;
            }

            bool shift = (Control.ModifierKeys & Keys.Shift) == Keys.Shift;
            bool ctrl = (Control.ModifierKeys & Keys.Control) == Keys.Control;

            // A plain click with dragging disabled always resets to this row. With dragging
            // enabled it resets only if the row is not selected yet, so pressing on a selected
            // group keeps the group for a drag.
            if (!shift && !ctrl && !moving)
            {
                if (this.treeListView.AllowDrag == false)
                {
                    SelectionUtil.ApplySingleRowSelect(this.treeListView, row);
                }
                else if (!row.IsSelected)
                {
                    SelectionUtil.ApplySingleRowSelect(this.treeListView, row);
                }
            }

            // While the mouse moves with range select on, the rows from the active selected row to
            // the row under the pointer are selected again.
            if (moving && this.treeListView.MultiSelect && this.treeListView.RangeSelect)
            {
                int start = this.GetActiveSelectedRowIndex();
                this.SelectRows(start, row.SelectionIndex, this.treeListView.IsGrouped, true);
            }

            if (shift)
            {
                int start = 0;
                int end = row.SelectionIndex;

                int activeRowIndex = this.GetActiveSelectedRowIndex();
                int minIndex = this.GetMinIndexOfSelectedRows();
                int maxIndex = this.GetMaxIndexOfSelectedRows();

                // && binds tighter than ||, so this branch runs when exactly one element is
                // selected, or when several are selected and the last click had no Shift; the
                // active row then becomes the anchor.
                if (SelectionUtil.LastSelectWithShift == false && this.treeListView.SelectedElements.Count > 1 || this.treeListView.SelectedElements.Count == 1)
                {
                    if (this.treeListView.SelectedElements.Count > 0)
                    {
                        start = activeRowIndex;
                    }
                }
                else
                {
                    // After an earlier Shift click the anchor is the end of the current block that
                    // is not the active row. For example, rows 3..7 selected with active row 7
                    // gives start 3, and a Shift click on row 10 selects 3..10. With nothing
                    // selected and no earlier Shift click, start stays 0.
                    if (SelectionUtil.LastSelectWithShift)
                    {
                        if (activeRowIndex == minIndex)
                        {
                            start = maxIndex;
                        }
                        else
                        {
                            start = minIndex;
                        }
                    }
                }

                this.SelectRows(start, end, this.treeListView.IsGrouped, true);
                SelectionUtil.SelectElement(row, true, true);
                SelectionUtil.LastSelectWithShift = true;
            }
            else
            {
                // Any click without Shift ends the Shift sequence, so the next Shift click anchors
                // on the active row again.
                SelectionUtil.LastSelectWithShift = false;
            }

            // Ctrl toggles the clicked row. It runs after the Shift block, so Ctrl+Shift toggles
            // the row just selected by the range.
            if (ctrl)
            {
                if (row.IsSelected)
                {
                    SelectionUtil.SelectElement(row, false, false);
                }
                else
                {
                    SelectionUtil.SelectElement(row, true, true);
                }
            }

            this.treeListView.Invalidate();
        }

        /// <summary>
        /// Applies cell selection.
        /// </summary>
        /// <param name="e">Mouse event arguments.</param>
        /// <param name="cell">Mouse down occurs in that cell.</param>
        public virtual void ApplyMouseCellSelection(MouseEventArgs e, TreeListCell cell, bool moving)
        {
            // Cell selection follows the same press rules as rows, but ranges are rectangles of
            // rows by visible columns.
            if (!this.treeListView.MultiSelect)
            {
                SelectionUtil.ApplySingleCellSelect(this.treeListView, cell);
                return;
            }

            bool shift = (Control.ModifierKeys & Keys.Shift) == Keys.Shift;
            bool ctrl = (Control.ModifierKeys & Keys.Control) == Keys.Control;

            if (!shift && !ctrl && !moving)
            {
                if (this.treeListView.AllowDrag == false)
                {
                    SelectionUtil.ApplySingleCellSelect(this.treeListView, cell);
                }
                else if (!cell.IsSelected)
                {
                    SelectionUtil.ApplySingleCellSelect(this.treeListView, cell);
                }
            }

            // Drag-select first scrolls toward a pointer that has left the data area, then selects
            // again the rectangle between the active cell and the cell under the pointer.
            if (moving && this.treeListView.MultiSelect && this.treeListView.RangeSelect)
            {
                try
                {
                    // If the active element is not a TreeListCell, the as cast yields null and the
                    // ParentColumn access below throws; the catch discards it and no range is
                    // selected.
                    TreeListCell activeCell = this.treeListView.ActiveElement as TreeListCell;

                    //////////////////////////////////////
                    // scroll to the right
                    if (e.X > this.treeListView.GetRenderContext().Data.Width)
                    {
                        // The step equals the overshoot in pixels past the data width, so the
                        // further the pointer is outside, the faster it scrolls. The value is
                        // clamped at Maximum.
                        int increment = e.X - this.treeListView.GetRenderContext().Data.Width;

                        if (this.treeListView.HorizontalScrollBar.Value + increment > this.treeListView.HorizontalScrollBar.Maximum)
                        {
                            this.treeListView.HorizontalScrollBar.Value = this.treeListView.HorizontalScrollBar.Maximum;
                        }
                        else
                        {
                            this.treeListView.HorizontalScrollBar.Value += increment;
                        }
                    }
                    //////////////////////////////////////
                    // scroll to the down
                    if (e.Y > this.treeListView.GetRenderContext().Data.Height)
                    {
                        int increment = e.Y - this.treeListView.GetRenderContext().Data.Height;

                        if (this.treeListView.VerticalScrollBar.Value + increment > this.treeListView.VerticalScrollBar.Maximum)
                        {
                            this.treeListView.VerticalScrollBar.Value = this.treeListView.VerticalScrollBar.Maximum;
                        }
                        else
                        {
                            this.treeListView.VerticalScrollBar.Value += increment;
                        }
                    }

                    // The upper edge of the data is below the column headers, so their height is
                    // added.
                    int top = this.treeListView.GetRenderContext().Data.Top + this.treeListView.GetRenderContext().ColumnHeaders.Height;
                    //////////////////////////////////////
                    // scroll to the up
                    if (e.Y < top)
                    {
                        // The increment is negative. For example, e.Y 10 with top 30 moves the
                        // vertical value back by 20, floored at 0.
                        int increment = e.Y - top;

                        if (this.treeListView.VerticalScrollBar.Value + increment < 0)
                        {
                            this.treeListView.VerticalScrollBar.Value = 0;
                        }
                        else
                        {
                            this.treeListView.VerticalScrollBar.Value += increment;
                        }
                    }

                    // The left edge of the data is right of the row headers, so their width is
                    // added.
                    int left = this.treeListView.GetRenderContext().Data.Left + this.treeListView.GetRenderContext().RowHeaders.Width;
                    //////////////////////////////////////
                    // scroll to the left
                    if (e.X < left)
                    {
                        int increment = e.X - left;

                        if (this.treeListView.HorizontalScrollBar.Value + increment < 0)
                        {
                            this.treeListView.HorizontalScrollBar.Value = 0;
                        }
                        else
                        {
                            this.treeListView.HorizontalScrollBar.Value += increment;
                        }
                    }

                    int start = 0;
                    int startColumn = cell.ParentColumn.VisibleIndex;
                    int endColumn = activeCell.ParentColumn.VisibleIndex;

                    // The old selection is cleared first so the rectangle replaces it instead of
                    // adding to it. Row bounds are the min/max of the two SelectionIndex values
                    // and column bounds the min/max of the VisibleIndex values; start begins at 0
                    // and is passed by ref.
                    this.treeListView.SelectedElements.ClearAndRemoveSelection();
                    SelectionUtil.SelectAllCellsInRange(this.treeListView.Rows, ref start, Math.Min(cell.SelectionIndex, activeCell.SelectionIndex), Math.Max(cell.SelectionIndex, activeCell.SelectionIndex), Math.Min(startColumn, endColumn), Math.Max(startColumn, endColumn));
                }
                catch (Exception)
                {
                }
            }

            if (shift)
            {
                if (this.treeListView.SelectedElements.Count == 0)
                {
                    SelectionUtil.ApplySingleCellSelect(this.treeListView, cell);
                }
                else
                {
                    // The anchor for Shift is the last element in SelectedElements.
                    TreeListCell activeCell = this.treeListView.SelectedElements[this.treeListView.SelectedElements.Count - 1] as TreeListCell;

                    int start = 0;
                    int startColumn = cell.ParentColumn.VisibleIndex;
                    int endColumn = activeCell.ParentColumn.VisibleIndex;

                    this.treeListView.SelectedElements.ClearAndRemoveSelection();
                    SelectionUtil.SelectAllCellsInRange(this.treeListView.Rows, ref start, Math.Min(cell.SelectionIndex, activeCell.SelectionIndex), Math.Max(cell.SelectionIndex, activeCell.SelectionIndex), Math.Min(startColumn, endColumn), Math.Max(startColumn, endColumn));

                    // The active element becomes the end of the new rectangle on the clicked
                    // cell's side: the first selected element if the click is above the anchor,
                    // otherwise the last.
                    int pos = cell.SelectionIndex < activeCell.SelectionIndex ? 0 : this.treeListView.SelectedElements.Count - 1;
                    this.treeListView.ActiveElement = this.treeListView.SelectedElements[pos];
                }
            }
            else
            {
                // Without Shift the stored selection block is dropped, so the next Shift click
                // starts a fresh block.
                SelectionUtil.CurrentSelectionBlock.Clear();
            }

            if (ctrl)
            {
                if (cell.IsSelected)
                {
                    SelectionUtil.SelectElement(cell, false, false);
                }
                else
                {
                    SelectionUtil.SelectElement(cell, true, true);
                }
            }

            this.treeListView.Invalidate();
        }

        #endregion
    }
}
