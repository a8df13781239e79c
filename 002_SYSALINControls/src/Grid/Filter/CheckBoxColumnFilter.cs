using System;
using SYSALIN.Controls.Grid.Columns;
using SYSALIN.Controls.Grid.Cells;

namespace SYSALIN.Controls.Grid.Filter
{
    /// <summary>
    /// Filters rows by the check state of their checkbox cells
    /// </summary>
    public class CheckBoxColumnFilter : ColumnFilter
    {
        /// <summary>
        /// Initialize the checkbox column filter
        /// </summary>
        /// <param name="treeList">TreeList to be filtered</param>
        public CheckBoxColumnFilter(TreeListView treeList) : base(treeList) { }

        /// <summary>
        /// Evalutes whether the cell matches the filter check state
        /// </summary>
        /// <param name="cell">TreeListCell to evalute.</param>
        /// <returns>Boolean indicating whether the filter match.</returns>
        public override bool Evaluate(Data.TreeListCell cell)
        {
            // The cell must be a CheckBoxCell whose Value is a boxed CheckState, and the filter's
            // own Value must be a CheckState as well.
            CheckBoxCell checkBoxCell = cell as CheckBoxCell;

            System.Windows.Forms.CheckState cellValue = (System.Windows.Forms.CheckState)checkBoxCell.Value;
            System.Windows.Forms.CheckState filterValue = (System.Windows.Forms.CheckState) this.Value;

            // An Indeterminate filter value places no restriction, so every row passes whatever
            // its own check state is.
            if (filterValue == System.Windows.Forms.CheckState.Indeterminate)
            {
                return true;
            }
            else
            {
                return cellValue == filterValue;
            }
        }
    }
}
