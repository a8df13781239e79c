/*
 * Lists the columns of another TreeListView as rows of the embedded tree list, so that each
 * column's visibility can be toggled, and hands the result back. Create must run first: it copies
 * the source view's right-to-left setting and renderer, adds one row per column in SortedColumns
 * order and puts a ColumnInfo in each row's Tag. GetColumnInfos then walks the rows in that same
 * order and refreshes each ColumnInfo's Visible from the row's first cell.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;
using System.Drawing.Design;
using System.Drawing;
using SYSALIN.Controls.Grid.Cells;
using SYSALIN.Controls.Grid.Columns;
using SYSALIN.Controls.Grid.Render;
namespace SYSALIN.Controls.Grid.Columns
{
    [System.Drawing.ToolboxBitmap(typeof(ColumnChooserControl), "SYSALIN.Controls.Grid.Columns.ColumnChooserControl.ico")]
    public partial class ColumnChooserControl : UserControl, IColumnChooser
    {

        public ColumnChooserControl()
        {
            InitializeComponent();
        }

        public void Create(TreeListView treeListView)
        {
            treeListColumns.RightToLeft = treeListView.RightToLeft;
            treeListColumns.Renderer = treeListView.Renderer;

            foreach (TreeListColumn col in treeListView.Columns.SortedColumns)
            {
                TreeListRow row = new TreeListRow(treeListColumns);

                row.Cells.Add(new BoolImageCell(col.Visible));
                // Columns with a null or empty caption are labelled with TextNonDisplay instead,
                // so no row is left blank.
                string text = string.IsNullOrEmpty(col.Text) ? col.TextNonDisplay : col.Text;
                row.Cells.Add(new TreeListCell(text));

                treeListColumns.Rows.Add(row);
                ColumnInfo info = new ColumnInfo();
                info.Column = col;
                info.Visible = col.Visible;
                row.Tag = info;
            }
        }

        public IList<ColumnInfo> GetColumnInfos()
        {
            IList<ColumnInfo> columns = new List<ColumnInfo>();
            foreach (TreeListRow row in this.treeListColumns.Rows)
            {
                ColumnInfo info = row.Tag as ColumnInfo;
                // Cell 0 is the BoolImageCell added in Create, so its current value replaces the
                // visibility captured at creation; the list holds the very ColumnInfo objects kept
                // in the rows' Tags.
                info.Visible = Convert.ToBoolean((row.Cells[0] as BoolImageCell).Value);
                columns.Add(info);
            }

            return columns;
        }
    }
}
