/*
 * Column type for images: DataType reports System.Drawing.Image and CreateTreeListCell supplies an
 * ImageCell in place of the base class's plain TreeListCell.
 */
using System;

namespace SYSALIN.Controls.Grid.Columns
{
    public class TreeListImageColumn: SYSALIN.Controls.Grid.Data.TreeListColumn
    {
        public TreeListImageColumn():base()
        {
        }
        public override Type DataType
        {
            get
            {
                return typeof(System.Drawing.Image);
            }
        }
        public override SYSALIN.Controls.Grid.Data.TreeListCell CreateTreeListCell()
        {
            return new SYSALIN.Controls.Grid.Cells.ImageCell();
        }
    }
}
