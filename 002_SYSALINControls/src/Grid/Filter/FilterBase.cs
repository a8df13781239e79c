using System;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Filter
{
	/// <summary>
	/// Provides the basic functionality to evaluate if a row matches a given criteria.
	/// </summary>
	public class FilterBase
	{
	    private TextTraceSettings traceSettings = new TextTraceSettings();
		private TreeListView treeList;
		private bool isApplied;
		private object value;
	    private EnFiltermode filterMode = EnFiltermode.FilterAndTrace;

	    /// <summary>
        /// Gets or sets the trace settings.
        /// </summary>
        /// <value>The trace settings.</value>
        public TextTraceSettings TraceSettings
        {
            get{ return traceSettings; }
            set{ if(traceSettings != value){
                traceSettings = value;
                                                } }
        }

	    /// <summary>
	    /// Gets if the filters render the trace on cells
	    /// </summary>
	    public bool IsTraceMode
	    {
	        get
	        {
	            // Only plain Filter mode turns trace rendering off.
	            return filterMode == EnFiltermode.FilterAndTrace ||
	                   filterMode == EnFiltermode.Trace;
	        }
	    }


	    /// <summary>
		/// Initializes a new instance of the <see cref="FilterBase"/>, which is bound to the specified <see cref="TreeListView"/>.
		/// </summary>
		/// <param name="treeList"></param>
		public FilterBase(TreeListView treeList)
		{
			this.treeList = treeList;
		}

		/// <summary>
		/// Specifies the <see cref="TreeListView"/> to which this filter is bound to.
		/// </summary>
		public TreeListView TreeList
		{
			get{ return treeList; }
		}

		/// <summary>
		/// Specifies whether this filter is currently applied.
		/// </summary>
		public bool IsApplied
		{
			get{ return isApplied; }
			
			set{ isApplied = value; }
		}

		/// <summary>
		/// Specifies the filter's value.
		/// </summary>
		/// <seealso cref="Evaluate"/>
		public object Value
		{
			get{ return this.value; }
			set{ this.value = value; }
		}

	    /// <summary>
	    /// Gets or sets the mode in which the column is filtered.
	    /// </summary>
	    public EnFiltermode FilterMode
	    {
	        get{ return filterMode; }
	        set{ filterMode = value; }
	    }


	    /// <summary>
		/// Evaluates if the given cell matches the filter criteria.
		/// The default implementation checks if the cell's value text is contained in the filter's value. If so, the method returns <b>true</b>.
		/// Inherited classes may override this methode to filter rows out according to self-defined criteria.
		/// </summary>
		/// <param name="cell"></param>
		/// <returns><b>true</b> if the cell matches the filter's criteria, <b>false</b> otherwise.</returns>
		public virtual bool Evaluate(TreeListCell cell)
		{
			if(cell.Value == null)
				return false;
		
			// A filter with no value matches nothing, so applying it with a null value hides every
			// row that has a visible column.
			if(value == null)
				return false;

			// Both sides are lowered before the substring test, so matching ignores case; an empty
			// filter text matches every non-null cell.
			string value2 = cell.Value.ToString().ToLower();
			string filterText = Value.ToString().ToLower();
			return value2.Contains(filterText);
		}

		/// <summary>
		/// Applies the filter to all rows specified.
		/// </summary>
		/// <param name="rows"></param>
		public virtual void Apply(TreeListRowCollection rows)
		{
			// When the filter is not applied the rows are left exactly as they are, including any
			// visibility set by another filter.
			if(!IsApplied){
				return;
			}

			// Each row is first reset to visible and unlinked from its neighbours and selection,
			// so earlier filter results never carry over into this pass.
			foreach(TreeListRow row in rows)
			{
                row.Visible = true;
                row.PreviousRow = null;
                row.NextRow = null;
                row.SelectionIndex = 0;

                // Currently it's not yet possible to trace columns directly:
                if (filterMode != EnFiltermode.Trace)
                {
                    // Loop all columns:
                    foreach (TreeListColumn column in TreeList.Columns)
                    {
                        // Process only visible columns:
                        if (column.Visible)
                        {
                            // Evaluate the cell:
                            bool value = Evaluate(row.GetCell(column));

                            // Show the row as soon as one cell matches, hide it otherwise:
                            if (value)
                            {
                                row.Visible = true;
                                break;
                            }
                            else
                                row.Visible = false;
                        }
                    }
                }
			}
		}
	}
}
