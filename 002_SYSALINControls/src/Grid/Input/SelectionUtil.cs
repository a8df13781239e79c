/*
 * Static helpers that change the selection of rows and cells in a TreeListView. The range methods
 * walk the rows depth first, going only into expanded rows, and number them through a counter
 * passed by reference, so a range of indexes means a span of rows as they appear on screen.
 * Single-element selection goes through SelectElement, which raises the view's cancellable
 * before-change event and then the after-change event. LastSelectWithShift and
 * CurrentSelectionBlock are static, so every view shares one value of each.
 */
using System.Windows.Forms;

using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Events;

namespace SYSALIN.Controls.Grid.Input
{
    internal class SelectionUtil
    {
        public static bool LastSelectWithShift = false;
        public static SelectionBlock CurrentSelectionBlock = new SelectionBlock();

        public static void ApplySingleRowSelect(TreeListView treeListView, TreeListRow row)
        {
            // The old selection is cleared before the cancellable SelectElement call, so a
            // cancelled change leaves nothing selected.
            treeListView.SelectedElements.ClearAndRemoveSelection();
            LastSelectWithShift = false;
            SelectElement(row, true, true);
        }

        public static void SelectGroupedRowsInRange(TreeListRowCollection rows, int idx1, int idx2)
        {
            foreach (TreeListRow row in rows)
            {
                // Uses each row's own SelectionIndex and does not go into children; rows outside
                // the range keep their current selection.
                if (row.SelectionIndex >= idx1 && row.SelectionIndex <= idx2)
                {
                    row.IsSelected = true;
                }
            }
        }

        /// <summary>
        /// currentIdx must start at the display index of rows[0], usually 0. Example: rows A
        /// (expanded, children A1 and A2) and B, with range 1..2, are numbered A=0, A1=1, A2=2,
        /// B=3, so only A1 and A2 are selected. Children of collapsed rows are neither selected nor
        /// counted.
        /// </summary>
        public static void SelectAllRowsInRange(TreeListRowCollection rows, ref int currentIdx, int idx1, int idx2)
        {
            foreach (TreeListRow row in rows)
            {
                if ((currentIdx >= idx1) && (currentIdx <= idx2))
                {
                    row.IsSelected = true;
                }
                currentIdx++;

                if (row.HasChildren && row.IsExpanded)
                {
                    SelectAllRowsInRange(row.Children, ref currentIdx, idx1, idx2);
                }
            }
        }

        public static void SelectRows(TreeListRowCollection rows, bool select)
        {
            foreach (TreeListRow row in rows)
            {
                row.IsSelected = select;

                if (row.HasChildren && row.IsExpanded)
                {
                    SelectRows(row.Children, select);
                }
            }
        }

        public static void ApplySingleCellSelect(TreeListView treeListView, TreeListCell cell)
        {
            treeListView.SelectedElements.ClearAndRemoveSelection();
            CurrentSelectionBlock.Clear();
            SelectElement(cell, true, true);
        }

        public static void SelectAllCellsInRange(TreeListRowCollection rows, ref int currentIdx, int idx1, int idx2, int columnIdx1, int columnIdx2)
        {
            // Called again at each nested level with the same bounds, so the block ends up as
            // columns columnIdx1..columnIdx2 by rows idx1..idx2.
            CurrentSelectionBlock.SetBlockSize(columnIdx1, idx1, columnIdx2, idx2);
            foreach (TreeListRow row in rows)
            {
                if ((currentIdx >= idx1) && (currentIdx <= idx2))
                {
                    // Column bounds are inclusive visible-column indexes.
                    for (int i = columnIdx1; i <= columnIdx2; i++)
                    {
                        TreeListCell cell = row.GetCellbyVisibleIndex(i) as TreeListCell;
                        cell.IsSelected = true;
                    }
                }
                currentIdx++;

                if (row.HasChildren && row.IsExpanded)
                {
                    SelectAllCellsInRange(row.Children, ref currentIdx, idx1, idx2, columnIdx1, columnIdx2);
                }
            }
        }

        internal static void SelectCells(TreeListRowCollection rows, bool select) 
        {
            foreach (TreeListRow row in rows)
            {
                foreach (TreeListCell cell in row.Cells)
                {
                    cell.IsSelected = select;
                }

                if (row.HasChildren && row.IsExpanded)
                {
                    SelectCells(row.Children, select);
                }
            }
        }

        internal static void ActivateElement(TreeListElement element) 
        {
            if (element == null)
            {
                return;
            }
            element.TreeListView.ActiveElement = element;
        }


        internal static void SelectElement(TreeListElement element, bool select, bool activate) 
        {
            // If a handler sets Cancel, neither the selection nor the active element changes, and
            // no after-change event is raised.
            TreeListElementCancelEventArgs beforeArgs = new TreeListElementCancelEventArgs(element.TreeListView);
            element.TreeListView.OnBeforeSelectionChange(beforeArgs);

            if (beforeArgs.Cancel)
            {
                return;
            }

            element.IsSelected = select;

            if (activate)
            {
                element.TreeListView.ActiveElement = element;
            }

            TreeListElementEventArgs afterArgs = new TreeListElementEventArgs(element.TreeListView);
            element.TreeListView.OnAfterSelectionChanged(afterArgs);
        }
    }
}
