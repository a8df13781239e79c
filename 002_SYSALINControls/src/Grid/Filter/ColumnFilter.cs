using System;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Filter
{
    /// <summary>
    /// Provides a filter for specific column that filters rows by evaluating cell values
    /// </summary>
    public class ColumnFilter : FilterBase
    {
        private bool hasUI = true;

        /// <summary>
        /// Initializes a new instance of the <see cref="FilterBase"/>, which is bound to the specified <see cref="TreeListView"/>.
        /// </summary>
        /// <param name="treeList"></param>
        public ColumnFilter(TreeListView treeList)
            : base(treeList)
        {
        }

        /// <summary>
        /// Gets or sets a value indicating whether the filter has editing user interface
        /// </summary>
        public bool HasUI
        {
            get{ return hasUI; }
            set{ hasUI = value; }
        }

        /// <summary>
        /// Gets the type of control, that will be instantiated to edit the filter parameters in UI
        /// </summary>
        public virtual Type ControlType
        {
            // The base column filter is edited through the text filter control; subclasses
            // override this to supply another editor.
            get{ return typeof(TextFilterControl); }
        }

        /// <summary>
        /// Applies the filter to all rows specified.
        /// </summary>
        /// <param name="rows"></param>
        public virtual void Apply(TreeListRowCollection rows, TreeListColumn column)
        {
            // Unlike FilterBase.Apply, this never makes a row visible again, so several column
            // filters run in turn narrow the rows to those matching all of them.
            foreach (TreeListRow row in rows)
            {
                row.PreviousRow = null;
                row.NextRow = null;
                row.SelectionIndex = 0;

                // Only process visible rows:
                if (row.Visible)
                {
                    // Evaluate the row:
                    bool value = Evaluate(row.GetCell(column));

                    // Hide the row, if it doesn't match the filter criteria:
                    if (!value)
                    {
                        row.Visible = false;
                    }
                }
            }
        }


    }
}
