/*
 * Tests for the rich grid's check, entry, combo and progress columns. Each test builds an
 * LLRichDataGridView on a shown Form, adds one column and one row, then drives it through
 * protected handlers called by reflection or by painting the grid into a bitmap. The assertions
 * check cell values, formatted text, or pixel colours in the painted cell.
 */
using System;
using System.Data;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.ListLib;
using Xunit;

namespace ListLib.Tests
{
    public class RichDataGridViewColumnsTests
    {
        [Fact]
        public void ClickingAnEmptyTwoStateCheckCellChecksIt()
        {
            using (Form form = new Form())
            {
                LLRichDataGridView grid = new LLRichDataGridView();
                // With no new-row placeholder, the grid holds only the row the test adds.
                grid.AllowUserToAddRows = false;
                grid.Columns.Add(new RichDataGridViewCheckColumn());
                grid.Rows.Add();
                form.Controls.Add(grid);
                form.Show();
                RichDataGridViewCheckCell cell = (RichDataGridViewCheckCell)grid.Rows[0].Cells[0];
                Assert.Equal(CheckState.Unchecked, cell.CheckState);
                // OnClick is not public on DataGridViewCell, so reflection calls it as a real
                // click would. The assertion checks Value, not CheckState, so the click must write
                // a boolean true back to the cell.
                typeof(DataGridViewCell).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(cell,
                    new object[] { new DataGridViewCellEventArgs(0, 0) });
                Assert.Equal(true, cell.Value);
            }
        }

        [Fact]
        public void SpinButtonStepsTheCellValueOutsideEditMode()
        {
            using (Form form = new Form())
            {
                LLRichDataGridView grid = new LLRichDataGridView();
                grid.AllowUserToAddRows = false;
                RichDataGridViewEntryColumn column = new RichDataGridViewEntryColumn();
                column.Width = 120;
                column.ValidationStyle.ValidationType = ValidationTypes.Numeric;
                column.ValidationStyle.NumericValidationStyle.Maximum = "10";
                LLRichDataGridViewCellButton spin = new LLRichDataGridViewCellButton();
                spin.ButtonType = LLRichDataGridViewCellButtonTypes.Spin;
                column.CellButtonStyle.Buttons.Add(spin);
                column.CellButtonStyle.ButtonVisibility = CellButtonVisibility.Always;
                grid.Columns.Add(column);
                grid.Rows.Add(new object[] { 3 });
                form.Controls.Add(grid);
                form.Show();
                // Refresh paints the grid before the simulated mouse press.
                grid.Refresh();

                Rectangle cell = grid.GetCellDisplayRectangle(0, 0, false);
                // The cell-relative point (Width - 6, 3) and the grid point (Right - 6, Y + 3) are
                // the same spot, near the cell's top-right corner. The test expects that spot to
                // raise the value one step, from 3 to 4, below the Maximum of 10, with no edit
                // session open.
                typeof(DataGridView).GetMethod("OnCellMouseDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(grid,
                    new object[] { new DataGridViewCellMouseEventArgs(0, 0, cell.Width - 6, 3, new MouseEventArgs(MouseButtons.Left, 1, cell.Right - 6, cell.Y + 3, 0)) });
                Assert.Equal(4d, Convert.ToDouble(grid.Rows[0].Cells[0].Value));
            }
        }

        [Fact]
        public void BoundRichComboCellShowsTheDisplayTextOfItsKey()
        {
            DataTable orders = new DataTable();
            orders.Columns.Add("Customer", typeof(int));
            orders.Rows.Add(2);
            using (Form form = new Form())
            using (Bitmap bitmap = new Bitmap(300, 100))
            {
                // With AutoGenerateColumns off, binding the table adds no columns, so the Customer
                // combo column stays the only one.
                LLRichDataGridView grid = new LLRichDataGridView { Size = bitmap.Size, AutoGenerateColumns = false };
                RichDataGridViewRichComboColumn column = new RichDataGridViewRichComboColumn { DataPropertyName = "Customer", Width = 150 };
                grid.Columns.Add(column);
                column.MyRichDropDown.DataGridView.Columns.Add("Id", "Id");
                column.MyRichDropDown.DataGridView.Columns.Add("Name", "Name");
                column.MyRichDropDown.DataGridView.Rows.Add(1, "Ann");
                column.MyRichDropDown.DataGridView.Rows.Add(2, "Bob");
                // The drop-down grid maps Id to Name, so the bound key 2 should display as "Bob".
                column.ValueColumn = column.MyRichDropDown.DataGridView.Columns[0];
                column.DisplayColumn = column.MyRichDropDown.DataGridView.Columns[1];
                form.Controls.Add(grid);
                form.Show();
                grid.DataSource = orders;
                // FormattedValue alone could pass without any painting, so the pixels are checked
                // below as well.
                Assert.Equal("Bob", grid.Rows[0].Cells[0].FormattedValue);
                grid.DrawToBitmap(bitmap, new Rectangle(Point.Empty, bitmap.Size));
                Rectangle cell = grid.GetCellDisplayRectangle(0, 0, false);
                int ink = 0;
                // The scan counts dark pixels (brightness under 0.4) inside the cell. It leaves a
                // 2-pixel inset and skips the rightmost 20 pixels, so it finds drawn text rather
                // than empty background.
                for (int x = cell.X + 2; x < cell.Right - 20; x++)
                    for (int y = cell.Y + 2; y < cell.Bottom - 2; y++)
                        if (bitmap.GetPixel(x, y).GetBrightness() < 0.4f) ink++;
                Assert.True(ink > 10, "ink " + ink);
            }
        }

        [Fact]
        public void ProgressCellFillsItsShareOfASmallRange()
        {
            using (Form form = new Form())
            using (Bitmap bitmap = new Bitmap(200, 100))
            {
                LLRichDataGridView grid = new LLRichDataGridView { Size = bitmap.Size, AllowUserToAddRows = false, RowHeadersVisible = false };
                // With range 0 to 1 and width 101, a value of 0.3 should fill about 30 pixels.
                grid.Columns.Add(new RichDataGridViewProgressColumn { ProgressMaximum = 1, Width = 101 });
                grid.Rows.Add(0.3m);
                form.Controls.Add(grid);
                form.Show();
                grid.DrawToBitmap(bitmap, new Rectangle(Point.Empty, bitmap.Size));
                Rectangle cell = grid.GetCellDisplayRectangle(0, 0, false);
                // The scan walks the middle row of the cell and counts pixels that match the
                // colour 3 pixels in from the left edge, taken as the fill colour.
                int y = cell.Y + cell.Height / 2, filled = 0;
                for (int x = cell.X; x < cell.Right; x++)
                    if (bitmap.GetPixel(x, y) == bitmap.GetPixel(cell.X + 3, y)) filled++;
                // For example, 0.3 × 101 ≈ 30, and 25 to 35 leaves room for borders and rounding.
                Assert.InRange(filled, 25, 35);
            }
        }
    }
}
