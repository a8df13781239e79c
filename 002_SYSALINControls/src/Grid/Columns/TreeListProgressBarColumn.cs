/*
 * Defines a grid column whose values are typed as Int32 and whose cells are created as
 * ProgressBarCell instances.
 */
using System;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Cells;
using SYSALIN.Controls.Grid.Render;
using SYSALIN.Controls.Grid.Design;
using System.Drawing.Drawing2D;

namespace SYSALIN.Controls.Grid.Columns {
    public class TreeListProgressBarColumn : TreeListColumn {

        public TreeListProgressBarColumn() {
            
        }

        public override Type DataType {
            get {
                return typeof(Int32);
            }
        }

        /// <summary>
        /// Each call returns a new cell rather than a shared one.
        /// </summary>
        public override TreeListCell CreateTreeListCell() {
            return new ProgressBarCell();
        }
    }
}
