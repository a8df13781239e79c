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
    }
}
