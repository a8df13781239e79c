/*
 * Column whose cells are CheckBoxCell instances with CheckState as the data type. Its filter row
 * cell is tri-state and starts as Indeterminate.
 */
using System;
using System.Windows.Forms;
using SYSALIN.Controls.Grid;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Columns
{
    /// <summary>
    /// A special column type that renders a checkbox
    /// </summary>
    public class TreeListCheckBoxColumn : TreeListColumn
    {
        public override Type DataType
        {
            get
            {
                return typeof(CheckState);
            }
        }

        public override TreeListCell CreateTreeListCell()
        {
            return new SYSALIN.Controls.Grid.Cells.CheckBoxCell();
        }

        public override TreeListCell CreateFilterRowCell()
        {
            // Tri-state lets the filter cell start at Indeterminate, between checked and
            // unchecked.
            return new SYSALIN.Controls.Grid.Cells.CheckBoxCell { TriState = true, Value = CheckState.Indeterminate};
        }
    }
}
