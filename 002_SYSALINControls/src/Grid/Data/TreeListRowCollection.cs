using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Collections;

namespace SYSALIN.Controls.Grid.Data
{
    /// <summary>
    /// Represents a collection of TreeListRow objects.
    /// </summary>
    public class TreeListRowCollection : CollectionBase, IComparer
    {
        /// <summary>
        /// parentRow is null for a top-level collection and is set only by the second constructor;
        /// every inserted row copies it into ParentRow.
        /// </summary>
        private TreeListRow parentRow;
        private TreeListView treeListView;

        /// <summary>
        /// Initializes an instance of the TreeListRowCollection class.
        /// </summary>
        /// <param name="treeListView">Grid that this TreeListRowCollection belong to.</param>
        public TreeListRowCollection(TreeListView treeListView)
        {
            this.treeListView = treeListView;
        }

        /// <summary>
        /// Initializes an instance of the TreeListRowCollection class.
        /// </summary>
        /// <param name="parentRow">The row that this collection belongs to.</param>
        /// <param name="treeListView">Grid that this TreeListRowCollection belong to.</param>
        public TreeListRowCollection(TreeListRow parentRow, TreeListView treeListView) :
            this(treeListView)
        {
            this.parentRow = parentRow;
            this.parentRow.TreeListView = this.treeListView;
        }

        /// <summary>
        /// Add a row to the collection.
        /// </summary>
        /// <param name="row">TreeListRow to be added.</param>
        /// <returns>Returns the index of the added row, or -1 if adding was cancelled.</returns>
        public int Add(TreeListRow row)
        {
            Events.RowCancelEventArgs args = new SYSALIN.Controls.Grid.Events.RowCancelEventArgs(row);
            // BeforeRowAdd is raised through the grid the row already carries, so the row needs a
            // TreeListView before Add; Insert assigns this collection's grid only afterwards.
            row.TreeListView.OnBeforeRowAdd(args);
            if (args.Cancel)
                return -1;

            // Appending at Count makes the returned index equal to the row's new position.
            int newIndex = Count;
            Insert(newIndex, row);
            return newIndex;
        }

        /// <summary>
        /// Add an array of rows to the collection and refresh the grid afterwards.
        /// </summary>
        /// <param name="rows">Array of TreeListRow to add.</param>
        public void AddRange(TreeListRow[] rows)
        {
            // Each row goes through Add, so a cancelled BeforeRowAdd skips only that row; the grid
            // is refreshed once after the whole batch.
            foreach (TreeListRow row in rows)
            {
                Add(row);
            }
            if (treeListView != null)
            {
                treeListView.Refresh();
            }
        }

        /// <summary>
        /// Insert a row at a given index.
        /// </summary>
        /// <param name="index">Zero-based index of inserted row.</param>
        /// <param name="row">TreeListRow to be inserted.</param>
        public void Insert(int index, TreeListRow row)
        {
            // Only Add raises BeforeRowAdd; Insert never does.
            InsertInternal(index, row);
        }


        /// <summary>
        /// Insert a row at a given index. Firing of BeforeRowInsertEvent is avoided.
        /// </summary>
        /// <param name="index">Zero-based index of inserted row.</param>
        /// <param name="row">TreeListRow to be inserted.</param>
        internal void InsertInternal(int index, TreeListRow row)
        {
            // An index outside 0..Count leaves the list unchanged without an error, but the row's
            // grid is still set.
            row.TreeListView = treeListView;
            if (index >= 0 && index <= List.Count)
            {
                List.Insert(index, row);
            }
        }

        /// <summary>
        /// Determine whether any visible row presents.
        /// </summary>
        public bool HasVisibleRows
        {
            get
            {
                foreach (TreeListRow row in this.InnerList)
                {
                    if (row.Visible)
                    {
                        return true;
                    }
                }
                return false;
            }
        }

        /// <summary>
        /// Call upon insert an object into the collection.
        /// </summary>
        /// <param name="index">Zero-based index of inserted object.</param>
        /// <param name="value">Object that is inserted.</param>
        protected override void OnInsert(int index, object value)
        {
            base.OnInsert(index, value);
            TreeListRow row = (TreeListRow)value;
            // rowsHeight counts visible rows only: top-level rows always, child rows only while
            // their parent is both expanded and visible.
            if (row.Visible)
            {
                if (this.parentRow != null)
                {
                    // Indent accumulates per level, e.g. a parent indent of 20 with a
                    // ChildRowIndent of 16 gives the child 36.
                    row.Indent = this.parentRow.Indent + this.treeListView.ChildRowIndent;
                    if (this.parentRow.IsExpanded && this.parentRow.Visible)
                    {
                        //only add to rowsHeight when hierarchy of rows are visible
                        treeListView.rowsHeight += row.Height;
                    }
                }
                else
                {
                    treeListView.rowsHeight += row.Height;
                }
            }
            // The inserted flag and ParentRow are set for every row, hidden ones included.
            row.inserted = true;
            row.ParentRow = this.parentRow;
        }



        /// <summary>
        /// Call before removing everything in the collection.
        /// </summary>
        protected override void OnClear()
        {
            // Heights are subtracted and selection cleared before the base clear empties the list;
            // hidden rows are left untouched.
            foreach (TreeListRow row in this.InnerList)
            {
                if (row.Visible)
                {
                    if (this.parentRow == null || (this.parentRow.IsExpanded && this.parentRow.Visible))
                        treeListView.rowsHeight -= row.Height;
                    row.IsSelected = false;
                }
            }
            base.OnClear();
            if (treeListView != null)
            {
                treeListView.Invalidate();
            }
        }

        /// <summary>
        /// Indexer of the collection.
        /// </summary>
        public TreeListRow this[int index]
        {
            get
            {
                // An out-of-range index returns null instead of throwing.
                if (index < 0 || index >= List.Count)
                {
                    return null;
                }
                return (TreeListRow)List[index];
            }
        }

        /// <summary>
        /// Apply sorting in a case of sort column change.
        /// </summary>
        public void ApplySort()
        {
            // Sorting InnerList directly bypasses the CollectionBase insert and remove hooks, so
            // rowsHeight and parent links stay as they are; the order comes from Compare.
            InnerList.Sort(this);
        }

        /// <summary>
        /// Remove a given row from the collection.
        /// </summary>
        /// <param name="row">TreeListRow to be removed.</param>
        public void Remove(TreeListRow row)
        {
            if (row == null)
                throw new ArgumentException("The row shall not be null");

            // In bound mode rows can only be removed through the data source.
            if (treeListView.DataSource != null)
                throw new InvalidOperationException("Unable to remove the row in bound mode. Remove the row from datasource instead.");

            SYSALIN.Controls.Grid.Events.RowCancelEventArgs args = new SYSALIN.Controls.Grid.Events.RowCancelEventArgs(row);
            treeListView.OnBeforeRowRemove(args);
            // When a handler cancels, the row stays in place and no error is raised.
            if (args.Cancel) return;

            // List.Remove also runs OnRemoveComplete, so an exception from that hook is discarded
            // too, as is the one for a row not in the list.
            try
            {
                // Prevent exception from being thrown on rows in process of being removed but not completely
                // removed yet (background process e.g.)
                List.Remove(row);
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Remove a row at a given zero-based index.
        /// </summary>
        /// <param name="index">Zero-based index of TreeListRow to be removed.</param>
        public void RemoveAt(int index)
        {
            if (treeListView.DataSource != null)
                throw new InvalidOperationException("Unable to remove the row in bound mode. Remove the row from datasource instead.");

            // An out-of-range index throws here, before BeforeRowRemove is raised.
            TreeListRow row = List[index] as TreeListRow;
            if (row == null)
                throw new ArgumentException("No row available at this index");

            SYSALIN.Controls.Grid.Events.RowCancelEventArgs args = new SYSALIN.Controls.Grid.Events.RowCancelEventArgs(row);
            treeListView.OnBeforeRowRemove(args);
            if (args.Cancel) return;


            try
            {
                // Prevent exception from being thrown on rows in process of being removed but not completely
                // removed yet (background process e.g.)
                List.RemoveAt(index);
            }
            catch (Exception)
            {

            }
            
        }

        /// <summary>
        /// Call after a row has been removed from the collection.
        /// </summary>
        /// <param name="index">Zero-based index of removed object.</param>
        /// <param name="value">TreeListRow that was removed.</param>
        protected override void OnRemoveComplete(int index, object value)
        {
            base.OnRemoveComplete(index, value);
            TreeListRow row = (TreeListRow)value;
            row.IsSelected = false;

            // Only an expanded row clears its children, which runs their OnClear and subtracts
            // their heights; a collapsed row keeps its children.
            if (row.IsExpanded && row.HasChildren)
            {
                row.Children.Clear();
            }
            if (row.Visible && (this.parentRow == null || (this.parentRow.IsExpanded && this.parentRow.Visible)))
            {
                treeListView.rowsHeight -= row.Height;
            }
            row.IsSelected = false;
        }

        private bool IsCellValueNull(object value)
        {
            return value == null || value is DBNull;
        }

        /// <summary>
        /// Compare two objects.
        /// </summary>
        /// <param name="x">TreeListRow.</param>
        /// <param name="y">TreeListRow.</param>
        /// <returns>An integer to indicating whether the objects are equal or sequence.</returns>
        public int Compare(object x, object y)
        {
            TreeListRow row1 = x as TreeListRow;
            TreeListRow row2 = y as TreeListRow;
            TreeListColumn column = treeListView.SortColumn;

            // no comparer function available or sort direction is unsorted
            if (column == null || column.SortDirection == SortOrder.None)
                return 0;

            TreeListCell cell1 = row1.GetCell(column);
            TreeListCell cell2 = row2.GetCell(column);

            // Null and DBNull sort before any value when ascending and after every value when
            // descending.
            bool cell1NullValue = IsCellValueNull(cell1.Value);
            bool cell2NullValue = IsCellValueNull(cell2.Value);

            int iVal = 0;
            if (cell1NullValue && cell2NullValue) iVal = 0;
            else if (cell1NullValue) iVal = -1;
            else if (cell2NullValue) iVal = 1;
            else
            {
                // Values of one type compare by value. Values of different types (text an edit could
                // not store as the column's type) sort apart, by the name of their type.
                IComparable comparable1 = cell1.Value as IComparable;
                if (cell1.Value.GetType() == cell2.Value.GetType())
                    iVal = comparable1 != null ? comparable1.CompareTo(cell2.Value) : 0;
                else
                    iVal = string.CompareOrdinal(cell1.Value.GetType().FullName, cell2.Value.GetType().FullName);
            }

            //switch the comparer between ascending/descending
            if (column.SortDirection == SortOrder.Ascending)
                return iVal;

            // Descending order is the ascending result negated, so null placement flips with it.
            return -iVal;
        }

    }
}
