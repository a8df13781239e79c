using System;
using SYSALIN.Controls.Grid.Cells;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Columns
{
    /// <summary>
    /// A column of DateTimeCell: a DateTime value shown in the cell's date format.
    /// </summary>
    public class TreeListDateTimeColumn : TreeListColumn
    {
        public override Type DataType
        {
            get { return typeof(DateTime); }
        }

        public override TreeListCell CreateTreeListCell()
        {
            return new DateTimeCell();
        }
    }
}
