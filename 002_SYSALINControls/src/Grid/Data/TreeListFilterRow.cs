/*
 * A tree-list row whose cells are filter cells, each built by a column's CreateFilterRowCell and
 * added one per call.
 */
namespace SYSALIN.Controls.Grid.Data
{
	public class TreeListFilterRow : TreeListRow
	{
		public TreeListFilterRow(TreeListView treeList) : base(treeList)
		{
		}

		public void AddCellForColumn(TreeListColumn column)
		{
			TreeListCell cell = column.CreateFilterRowCell();
			this.Cells.Add(cell);
		}
	}
}
