/*
 * Delegate types for the grid's events. Each one pairs a sender with an event-args type from the
 * grid.
 */
namespace SYSALIN.Controls.Grid.Events
{
	/// <summary>
	/// Uses the same cancellable args type as BeforeCellValueChangeEventHandler.
	/// </summary>
	public delegate void AfterCellValueChangeEventHandler(object sender, CellCancelEventArgs e);
	public delegate void AfterRowDisplayEventHandler(object sender, RowEventArgs e);
	public delegate void AfterSelectionChangeEventHandler(object sender, TreeListElementEventArgs e);
	public delegate void BeforeCellValueChangeEventHandler(object sender, CellCancelEventArgs e);
	/// <summary>
	/// The Before handlers for adding rows, removing rows and changing the selection receive cancel
	/// args; BeforeRowDisplay and BeforeRowExpand get RowEventArgs and RowExpandEventArgs.
	/// </summary>
	public delegate void BeforeRowAddEventHandler(object sender, RowCancelEventArgs e);
	public delegate void BeforeRowDisplayEventHandler(object sender, RowEventArgs e);
	public delegate void BeforeRowExpandEventHandler(object sender, RowExpandEventArgs e);
	public delegate void BeforeRowRemoveEventHandler(object sender, RowCancelEventArgs e);
	public delegate void BeforeSelectionChangeEventHandler(object sender, TreeListElementCancelEventArgs e);
	public delegate void ClickEventHandler(object sender, TreeListElementEventArgs e);
	public delegate void ColumnFilterInitializedEventHandler(object sender, ColumnFilterEventArgs e);
	public delegate void DataBindingCompleteEventHandler(object sender, TreeListBindingCompleteEventArgs e);
	public delegate void DoubleClickEventHandler(object sender, TreeListElementEventArgs e);
	public delegate void EditorInitializedEventHandler(object sender, EditorEventArgs e);
	public delegate void ElementEventHandler(object sender, TreeListElementEventArgs e);
	public delegate void RowDataBoundEventHandler(object sender, RowEventArgs e);
	public delegate void RowDetailsPaintEventHandler(object sender, RowDetailsEventArgs e);
}
