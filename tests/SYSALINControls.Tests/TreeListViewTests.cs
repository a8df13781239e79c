/*
 * Drives a TreeListView through its API and simulated mouse input to check data binding,
 * header-click sorting, the filter row, cell editing and its events, tree expansion, live updates
 * from a bound DataTable, row header selection and font defaults. Most tests bind the same
 * three-row table through BoundGrid and read the visible order back with Shown. They call
 * GetRenderContext or paint the grid before reading any Bounds that a click aims at.
 */
using System;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Editor;
using Xunit;

namespace SYSALINControls.Tests
{
    /// <summary>A grid whose mouse handlers a test can drive.</summary>
    internal class ClickableTreeListView : TreeListView
    {
        /// <summary>
        /// Sends a left button press and release at the same point, always with a click count of 1,
        /// so a double click comes from two calls in quick succession.
        /// </summary>
        public void Click(Point p)
        {
            MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0);
            OnMouseDown(e);
            OnMouseUp(e);
        }
    }

    public class TreeListViewTests
    {
        /// <summary>
        /// Binds Name (string) and Age (int) columns with rows carol 35, alice 41 and bob 27 to a
        /// 300 by 200 grid on the given form; sorting by Age gives bob, carol, alice, which differs
        /// from both insertion order and name order.
        /// </summary>
        private static ClickableTreeListView BoundGrid(Form form)
        {
            DataTable table = new DataTable();
            table.Columns.Add("Name", typeof(string));
            table.Columns.Add("Age", typeof(int));
            table.Rows.Add("carol", 35);
            table.Rows.Add("alice", 41);
            table.Rows.Add("bob", 27);
            ClickableTreeListView grid = new ClickableTreeListView { Size = new Size(300, 200) };
            form.Controls.Add(grid);
            grid.DataSource = table;
            return grid;
        }

        /// <summary>
        /// Follows NextRow from the first visible row and collects column 0's text, so collapsed
        /// children and filtered-out rows are absent from the result.
        /// </summary>
        private static string[] Shown(TreeListView grid)
        {
            var names = new System.Collections.Generic.List<string>();
            for (TreeListRow row = grid.GetFirstVisibleRow(); row != null; row = row.NextRow)
                names.Add(row.Cells[0].Text);
            return names.ToArray();
        }

        /// <summary>
        /// Integer halves truncate, so for a 75-pixel-wide rectangle at X 10 the point's X is 47.
        /// </summary>
        private static Point Middle(Rectangle r)
        {
            return new Point(r.X + r.Width / 2, r.Y + r.Height / 2);
        }

        [Fact]
        public void BoundToDataTableShowsItsColumnsAndRows()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                Assert.Equal(new[] { "Name", "Age" }, new[] { grid.Columns[0].Text, grid.Columns[1].Text });
                Assert.Equal(new[] { "carol", "alice", "bob" }, Shown(grid));
                Assert.Equal(41, grid.Rows[1].Cells[1].Value);
                using (Bitmap bmp = new Bitmap(grid.Width, grid.Height))
                    grid.DrawToBitmap(bmp, grid.ClientRectangle);
                Assert.True(grid.Columns[1].Bounds.Left > grid.Columns[0].Bounds.Left);
            }
        }

        [Fact]
        public void ClickOnColumnHeaderSortsAndSecondClickReverses()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                grid.GetRenderContext();
                // Sorting is by Age: the first click gives ascending 27, 35, 41, that is bob,
                // carol, alice, and the second click reverses it.
                Point header = Middle(grid.Columns[1].Bounds);
                grid.Click(header);
                Assert.Equal(new[] { "bob", "carol", "alice" }, Shown(grid));
                grid.Click(header);
                Assert.Equal(new[] { "alice", "carol", "bob" }, Shown(grid));
            }
        }

        [Fact]
        public void TextInTheFilterRowHidesRowsThatDoNotContainIt()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                grid.ShowFilterRow = true;
                // GetFirstVisibleRow is called after the filter row is enabled and before
                // GetRenderContext; the FilterRow rectangle supplies the Y of the filter cell
                // under the Name column.
                grid.GetFirstVisibleRow();
                Rectangle filter = grid.GetRenderContext().FilterRow;
                grid.Click(new Point(Middle(grid.Columns[0].Bounds).X, Middle(filter).Y));
                Assert.True(grid.InEditMode);
                TextBox editor = (TextBox)grid.Controls.OfType<EditorHost>().Single().Controls[0];
                // Only carol contains ar once case is ignored, so a single remaining row shows the
                // filter matches substrings without regard to case.
                editor.Text = "AR";
                grid.ApplyEdit();
                Assert.Equal(new[] { "carol" }, Shown(grid));
                // The second edit reopens the Name filter cell directly through ActiveElement and
                // BeginEdit; clearing its text brings all three rows back.
                grid.ActiveElement = grid.FilterRow.Cells[0];
                grid.BeginEdit(false);
                ((TextBox)grid.Controls.OfType<EditorHost>().Single().Controls[0]).Text = "";
                grid.ApplyEdit();
                Assert.Equal(3, Shown(grid).Length);
            }
        }

        [Fact]
        public void CancelledBeforeCellValueChangeKeepsTheValue()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                // Edits here target single cells, so the grid is switched to cell selection before
                // a cell is made active.
                grid.SelectionType = SelectionType.Cell;
                bool after = false;
                // Setting Cancel in BeforeCellValueChange must leave the cell at carol and keep
                // AfterCellValueChange from firing at all.
                grid.BeforeCellValueChange += (s, e) => e.Cancel = true;
                grid.AfterCellValueChange += (s, e) => after = true;
                grid.ActiveElement = grid.Rows[0].Cells[0];
                grid.BeginEdit(false);
                ((TextBox)grid.Controls.OfType<EditorHost>().Single().Controls[0]).Text = "x";
                grid.ApplyEdit();
                Assert.Equal("carol", grid.Rows[0].Cells[0].Value);
                Assert.False(after);
            }
        }

        [Fact]
        public void EditingACellWritesItAndRaisesAfterCellValueChange()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                grid.SelectionType = SelectionType.Cell;
                // Rows[2] is bob, so appending the typed x gives bobx.
                TreeListCell cell = grid.Rows[2].Cells[0];
                TreeListCell changed = null;
                grid.AfterCellValueChange += (s, e) => changed = e.Cell;
                grid.GetRenderContext();
                // X comes from the column and Y from the row, so the point hits the Name cell of
                // bob's row.
                Point p = new Point(Middle(cell.ParentColumn.Bounds).X, Middle(cell.ParentRow.Bounds).Y);
                grid.Click(p);
                grid.Click(p);
                // The double-click's second press opens the editor; a typed key reaches it as WM_CHAR.
                TextBox editor = (TextBox)grid.Controls.OfType<EditorHost>().Single().Controls[0];
                object[] message = { Message.Create(editor.Handle, 0x0102, (IntPtr)'x', IntPtr.Zero) };
                // WndProc is protected on Control, so reflection delivers the message to the
                // TextBox as if the key had been typed.
                typeof(Control).GetMethod("WndProc", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(editor, message);
                grid.ApplyEdit();
                Assert.Same(cell, changed);
                Assert.Equal("bobx", cell.Value);
                // ApplyEdit writes the text into the cell, passes that same cell object to
                // AfterCellValueChange and leaves edit mode.
                Assert.False(grid.InEditMode);
            }
        }

        [Fact]
        public void NumberEditedInTheCellEditorSortsByValueAmongTheColumnsNumbers()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                grid.SelectionType = SelectionType.Cell;
                grid.ActiveElement = grid.Rows[0].Cells[1];
                grid.BeginEdit(false);
                ((TextBox)grid.Controls.OfType<EditorHost>().Single().Controls[0]).Text = "5";
                grid.ApplyEdit();
                grid.GetRenderContext();
                grid.Click(Middle(grid.Columns[1].Bounds));
                // Carol's age is now 5; ascending numeric order 5, 27, 41 gives carol, bob, alice,
                // whereas comparing the values as text would give 27, 41, 5.
                Assert.Equal(new[] { "carol", "bob", "alice" }, Shown(grid));
            }
        }

        [Fact]
        public void ClickOnExpansionIndicatorExpandsAndCollapsesATreeRow()
        {
            using (Form form = new Form())
            {
                // TreeMode is set before rows are added, and the child is attached under the
                // parent through Children rather than through the grid's Rows.
                ClickableTreeListView grid = new ClickableTreeListView { Size = new Size(300, 200), TreeMode = true };
                form.Controls.Add(grid);
                grid.Columns.Add(new TreeListColumn { Text = "Node" });
                TreeListRow parent = new TreeListRow(grid);
                parent.Cells.Add(new TreeListCell("parent"));
                grid.Rows.Add(parent);
                TreeListRow child = new TreeListRow(grid);
                child.Cells.Add(new TreeListCell("child"));
                parent.Children.Add(child);
                using (Bitmap bmp = new Bitmap(grid.Width, grid.Height))
                    grid.DrawToBitmap(bmp, grid.ClientRectangle);
                // Only the parent is visible before any click, so the child starts collapsed.
                Assert.Equal(new[] { "parent" }, Shown(grid));
                // Each click on the middle of the parent's ExpansionBounds toggles expansion,
                // first showing the child and then hiding it again.
                grid.Click(Middle(parent.ExpansionBounds));
                Assert.Equal(new[] { "parent", "child" }, Shown(grid));
                grid.Click(Middle(parent.ExpansionBounds));
                Assert.Equal(new[] { "parent" }, Shown(grid));
            }
        }

        [Fact]
        public void ItemInsertedIntoTheBoundListShowsAtItsPlace()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                DataTable table = (DataTable)grid.DataSource;
                DataRow dave = table.NewRow();
                dave["Name"] = "dave";
                dave["Age"] = 52;
                // Inserting at index 0 of the bound table, without rebinding, must put dave at the
                // top of the grid ahead of the original three rows.
                table.Rows.InsertAt(dave, 0);
                Assert.Equal(new[] { "dave", "carol", "alice", "bob" }, Shown(grid));
            }
        }

        [Fact]
        public void DataSourceSetToNullTakesAwayTheBoundRows()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                // Clearing DataSource must remove every row that binding created, leaving nothing
                // visible.
                grid.DataSource = null;
                Assert.Empty(Shown(grid));
            }
        }
    

        [Fact]
        public void RowHeaderStaysSelectedWhileOneOfItsCellsIs()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                grid.SelectionType = SelectionType.Cell;
                grid.MultiSelect = true;
                // With cell selection and MultiSelect, SelectAll selects every cell; the grid has
                // two columns, so row 0's header stays selected after one of its cells is cleared
                // and is deselected only when the second cell is cleared.
                grid.SelectAll();
                TreeListRow row = grid.Rows[0];
                row.Cells[0].IsSelected = false;
                Assert.True(row.IsHeaderSelected);
                row.Cells[1].IsSelected = false;
                Assert.False(row.IsHeaderSelected);
            }
        }
    

        [Fact]
        public void PaintedCellLeavesCellFontUnsetSoItFollowsTheGridFont()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = BoundGrid(form);
                using (Bitmap bmp = new Bitmap(grid.Width, grid.Height))
                    grid.DrawToBitmap(bmp, grid.ClientRectangle);
                // After a full paint CellFont is still null, so painting does not copy the grid's
                // font into the cell.
                Assert.Null(grid.Rows[0].Cells[0].CellFont);
            }
        }
    }
}
