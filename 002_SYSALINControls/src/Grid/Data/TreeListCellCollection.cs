/*
 * Holds the cells of one TreeListRow in column order. Every insertion, including those made
 * through Add, ends in OnInsertComplete, which sets the owning row on the cell. If the row already
 * belongs to a TreeListView, it also links the cell to the view's column at the same index. Index
 * lookups check bounds instead of throwing, and name lookups scan the cells by their ParentColumn.
 */
namespace SYSALIN.Controls.Grid.Data
{

    public class TreeListCellCollection : System.Collections.CollectionBase
    {
        private TreeListRow parentRow;

        public TreeListCellCollection(TreeListRow parentRow)
        {
            this.parentRow = parentRow;
        }

        public int Add(TreeListCell cell)
        {
            // The new cell goes at the end, so its index equals the count before insertion; with 3
            // cells it is placed and returned at 3.
            int newIndex = this.Count;
            this.Insert(newIndex, cell);

            return newIndex;
        }

        public void Insert(int index, TreeListCell cell)
        {
            List.Insert(index, cell);
        }

        protected override void OnInsertComplete(int index, object value)
        {
            base.OnInsertComplete(index, value);

            TreeListCell cell = value as TreeListCell;
            cell.ParentRow = parentRow;

            if (parentRow.TreeListView != null)
            {
                // The column is chosen by insertion index, so cell i is paired with column i of
                // the view.
                cell.ParentColumn = parentRow.TreeListView.Columns[index];
            }
        }

        public TreeListCell this[int index]
        {
            get
            {
                // Out-of-range reads return null rather than throwing, and out-of-range writes are
                // ignored.
                if (index < 0 || index >= List.Count)
                    return null;

                return (TreeListCell)List[index];
            }
            set
            {
                if (index < 0 || index >= List.Count)
                    return;

                // Replacing through List raises CollectionBase's set hooks rather than
                // OnInsertComplete, so the new cell gets no parent row or column here.
                List[index] = value;
            }
        }

        /// <summary>
        /// Returns the cell for the specified column name.
        /// </summary>
        public TreeListCell this[string columnName]
        {
            get
            {
                foreach (TreeListCell cell in List)
                {
                    // Each scanned cell must already have ParentColumn set, which OnInsertComplete
                    // does only when the row had a TreeListView at insertion.
                    if (cell.ParentColumn.Name == columnName)
                        return cell;
                }

                return null;
            }
            set
            {
                // The index counts the cells passed before the match; a name with no match leaves
                // the collection unchanged.
                int index = 0;
                bool found = false;
                foreach (TreeListCell cellChild in List)
                {
                    if (cellChild.ParentColumn.Name == columnName)
                    {
                        found = true;
                        break;
                    }
                    index++;
                }
                if (found)
                    List[index] = value;
            }
        } 
    }
}
