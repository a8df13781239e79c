using SYSALIN.Controls.Grid.Cells;
using SYSALIN.Controls.Grid.Data;
using System.Drawing.Design;

namespace SYSALIN.Controls.Grid.Columns
{
        /// <summary>
        /// This is a column definition for a column of editable cells.
        /// </summary>
        public class TreeListDirectEditColumn : TreeListColumn
        {

            /// <summary>
            /// Cells created for this column's filter row are DirectEditCell instances.
            /// </summary>
            public override TreeListCell CreateFilterRowCell()
            {
                return new DirectEditCell();
            }        

        }
    }
