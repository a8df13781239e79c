using System;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.ListLib;
using Xunit;

namespace ListLib.Tests
{
    public class ListLibTests
    {
        static string[] VisibleNames(DataGridView grid)
        {
            return grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow && r.Visible).Select(r => (string)r.Cells["Name"].Value).ToArray();
        }

        [Fact]
        public void GridShowsBoundRowsFiltersThemThroughTheDropDownAndKeepsTheFilterWhenSorted()
        {
            DataTable table = new DataTable();
            table.Columns.Add("Name");
            table.Columns.Add("Kind");
            table.Rows.Add("b", "x");
            table.Rows.Add("a", "y");
            table.Rows.Add("c", "x");
            using (Form form = new Form())
            {
                LLRichDataGridView grid = new LLRichDataGridView();
                grid.Dock = DockStyle.Fill;
                form.Controls.Add(grid);
                form.Show();
                grid.DataSource = table;
                Application.DoEvents();
                Assert.Equal(new[] { "b", "a", "c" }, VisibleNames(grid));

                int changed = 0;
                grid.FilterChanged += (s, e) => changed++;
                grid.ShowFilterDropDown(grid.Columns["Kind"]);
                Control filter = grid.MyFilterControl;
                LLListBox list = filter.Controls.OfType<LLListBox>().Single();
                Assert.Equal(new object[] { "(All)", "(Empty)", "x", "y" }, list.Items.Cast<LLListBoxItem>().Select(i => i.Value).ToArray());
                list.Items[0].Selected = false;
                list.Items[2].Selected = true;
                filter.Controls.OfType<Button>().Single(b => b.Text == "Ok").PerformClick();

                Assert.Equal(1, changed);
                Assert.Equal(new object[] { "x" }, grid.GetFilter(grid.Columns["Kind"]).Filter);
                Assert.Equal(new[] { "b", "c" }, VisibleNames(grid));

                grid.Sort(grid.Columns["Name"], System.ComponentModel.ListSortDirection.Descending);
                Application.DoEvents();
                Assert.Equal(new[] { "c", "b" }, VisibleNames(grid));
            }
        }
    
        class PressableGrid : LLRichDataGridView
        {
            public void Press(Point p) { OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)); }
        }

        [Fact]
        public void PressingACellButtonRaisesTheGridsCellButtonClick()
        {
            using (Form form = new Form())
            {
                PressableGrid grid = new PressableGrid();
                grid.Dock = DockStyle.Fill;
                grid.AllowUserToAddRows = false;
                RichDataGridViewEntryColumn column = new RichDataGridViewEntryColumn();
                column.Width = 120;
                LLRichDataGridViewCellButton button = new LLRichDataGridViewCellButton();
                column.CellButtonStyle.Buttons.Add(button);
                column.CellButtonStyle.ButtonVisibility = CellButtonVisibility.Always;
                grid.Columns.Add(column);
                grid.Rows.Add("value");
                form.Controls.Add(grid);
                form.Show();
                grid.Refresh();

                LLRichDataGridViewCellButtonClickEventArgs clicked = null;
                grid.CellButtonClick += (s, e) => clicked = e;
                Rectangle cell = grid.GetCellDisplayRectangle(0, 0, false);
                grid.Press(new Point(cell.Right - 8, cell.Y + cell.Height / 2));

                Assert.NotNull(clicked);
                Assert.Same(button, clicked.CellButton);
                Assert.Same(grid.Rows[0].Cells[0], clicked.Cell);
            }
        }
    }
}
