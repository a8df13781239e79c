using System;
using System.Collections;
using System.Collections.Generic;

namespace SYSALIN.Controls.Grid.Data
{
    /// <summary>
    /// The columns of a TreeListView. A column's Index is its place in this collection (and in each
    /// row's cells); its VisibleIndex is its place on screen.
    /// </summary>
    public class TreeListColumnCollection : CollectionBase
    {
        private readonly TreeListView treeListView;

        public TreeListColumnCollection(TreeListView treeListView)
        {
            this.treeListView = treeListView;
        }

        /// <summary>
        /// Null for an index outside the collection, like the row and cell collections.
        /// </summary>
        public TreeListColumn this[int index]
        {
            get { return index < 0 || index >= List.Count ? null : (TreeListColumn)List[index]; }
        }

        public int Add(TreeListColumn column)
        {
            column.TreeListView = treeListView;
            column.Index = Count;
            column.VisibleIndex = Count;
            List.Add(column);
            treeListView.OnColumnsChanged();
            return column.Index;
        }

        public void Remove(TreeListColumn column)
        {
            List.Remove(column);
            for (int i = 0; i < Count; i++)
                this[i].Index = i;
            treeListView.OnColumnsChanged();
        }

        /// <summary>
        /// All columns in display order; renumbers VisibleIndex to 0..Count-1 in that order.
        /// </summary>
        public TreeListColumn[] SortedColumns
        {
            get
            {
                List<TreeListColumn> sorted = new List<TreeListColumn>();
                foreach (TreeListColumn column in List)
                    sorted.Add(column);
                // A stable sort, so columns with equal VisibleIndex keep their collection order.
                TreeListColumn[] result = sorted.ToArray();
                int[] keys = Array.ConvertAll(result, c => c.VisibleIndex * 10000 + c.Index);
                Array.Sort(keys, result);
                for (int i = 0; i < result.Length; i++)
                    result[i].VisibleIndex = i;
                return result;
            }
        }

        /// <summary>
        /// The shown column whose header spans the x coordinate, as last laid out; null if none.
        /// </summary>
        public TreeListColumn GetColumnByXCoord(int x)
        {
            foreach (TreeListColumn column in SortedColumns)
                if (column.Visible && !column.Grouped && x >= column.Bounds.Left && x < column.Bounds.Right)
                    return column;
            return null;
        }

        public int GetVisibleColumnsWidth()
        {
            int width = 0;
            foreach (TreeListColumn column in List)
                if (column.Visible && !column.Grouped)
                    width += column.Width;
            return width;
        }
    }
}
