/*
 * Filter behaviour enums, filter control setup contract, and search progress state.
 */
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Filter
{
	public enum EnFiltermode
	{
		Filter = 0,
		FilterAndTrace = 1,
		Trace = 2,
	}

	public enum FilterMode
	{
		GlobalWins = 0,
		GlobalAndColumn = 1,
	}

	public interface IFilterControl
	{
		void Initialize(TreeListView treeList, TreeListColumn column);
	}

	public enum SearchState
	{
		Search = 0,
		Searching = 1,
	}
}
