using System;
using SYSALIN.Controls.Grid.Cells;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Columns
{
    /// <summary>
    /// A column of BoolImageCell: a bool value drawn as a check image.
    /// </summary>
    public class BoolImageColumn : TreeListColumn
    {
        public override Type DataType
        {
            get { return typeof(bool); }
        }

        public override TreeListCell CreateTreeListCell()
        {
            return new BoolImageCell();
        }
    }
}
