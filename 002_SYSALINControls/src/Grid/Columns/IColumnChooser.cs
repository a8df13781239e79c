/*
 * Contract for building a column chooser and reading back column infos.
 */
using System.Collections.Generic;

namespace SYSALIN.Controls.Grid.Columns
{
	public interface IColumnChooser
	{
		void Create(TreeListView treeListView);
		IList<ColumnInfo> GetColumnInfos();
	}
}
