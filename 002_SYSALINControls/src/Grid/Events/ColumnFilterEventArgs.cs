/*
 * Event data that pairs a filter control with the TreeListColumn it filters. The constructor
 * rejects null for either one, so both getters always return non-null values.
 */
using System;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Filter;

namespace SYSALIN.Controls.Grid.Events {
  public class ColumnFilterEventArgs : EventArgs {
    private IFilterControl filterControl;
    private TreeListColumn column;

    /// <summary>
    /// Throws ArgumentException, not ArgumentNullException, naming whichever argument was null. The
    /// filter control is checked first.
    /// </summary>
    public ColumnFilterEventArgs(IFilterControl filterControl, TreeListColumn column) {
      if( filterControl == null ) {
        throw new ArgumentException("FilterControl param is not allowed to be null");
      }
      if( column == null ) {
        throw new ArgumentException("Column param is not allowed to be null");
      }

      this.filterControl = filterControl;
      this.column = column;
    }

    public IFilterControl FilterControl {
      get { return this.filterControl; }
    }
    public TreeListColumn Column {
      get { return this.column; }
    }
  }
}
