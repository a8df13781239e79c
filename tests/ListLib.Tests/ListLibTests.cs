/*
 * Tests ListLib's controls. For LLRichDataGridView it covers filtering, sorting, cell buttons and
 * sideways scrolling. It also covers binding, checking and drop-down picks in LLListBox and
 * LLComboBox, row picks in LLRichComboBox, the progress column's painting, editing and printing,
 * and paging in LLGridPrintDocument. Protected handlers such as OnMouseDown, OnKeyDown,
 * OnCellMouseClick and OnScroll are reached through reflection or small subclasses, so input
 * arrives without a real mouse or keyboard. BindProgressColumn builds a grid with one decimal
 * progress column over a table. BitmapPrintDocument runs print jobs onto an in-memory bitmap and
 * counts the pages.
 */
using System;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.ListLib;
using Xunit;

namespace ListLib.Tests
{
    public class ListLibTests
    {
        // The grid on the form shows one progress column bound to a table of the values given.
        static DataTable BindProgressColumn(Form form, DataGridView grid, params object[] values)
        {
            DataTable table = new DataTable();
            table.Columns.Add("Done", typeof(decimal));
            foreach (object value in values) table.Rows.Add(value);
            // Turning off the new row and automatic columns leaves exactly one progress column and
            // one row per value. The column is added before DataSource is set, so binding fills it
            // through DataPropertyName. The table is returned so tests can check that edits reach
            // it.
            grid.AllowUserToAddRows = false;
            grid.AutoGenerateColumns = false;
            grid.Columns.Add(new RichDataGridViewProgressColumn { DataPropertyName = "Done" });
            form.Controls.Add(grid);
            grid.DataSource = table;
            return table;
        }

        static string[] VisibleNames(DataGridView grid)
        {
            // Returns the Name cell of each visible, non-new row in display order. Tests use it to
            // see what a filter and a sort leave showing.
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
                // Until a sort is applied, the bound rows show in the table's order.
                Assert.Equal(new[] { "b", "a", "c" }, VisibleNames(grid));

                int changed = 0;
                grid.FilterChanged += (s, e) => changed++;
                // Opens the filter drop-down for the Kind column. Its list offers "(All)" and
                // "(Empty)" followed by the column's distinct values, "x" then "y".
                grid.ShowFilterDropDown(grid.Columns["Kind"]);
                Control filter = grid.MyFilterControl;
                LLListBox list = filter.Controls.OfType<LLListBox>().Single();
                Assert.Equal(new object[] { "(All)", "(Empty)", "x", "y" }, list.Items.Cast<LLListBoxItem>().Select(i => i.Value).ToArray());
                list.Items[0].Selected = false;
                list.Items[2].Selected = true;
                // With "(All)" unselected and "x" selected, pressing Ok applies a filter of just
                // "x" and raises FilterChanged once.
                filter.Controls.OfType<Button>().Single(b => b.Text == "Ok").PerformClick();

                Assert.Equal(1, changed);
                Assert.Equal(new object[] { "x" }, grid.GetFilter(grid.Columns["Kind"]).Filter);
                Assert.Equal(new[] { "b", "c" }, VisibleNames(grid));

                // Sorting by Name in descending order keeps the filter: only b and c still show,
                // now as c then b.
                grid.Sort(grid.Columns["Name"], System.ComponentModel.ListSortDirection.Descending);
                Application.DoEvents();
                Assert.Equal(new[] { "c", "b" }, VisibleNames(grid));
            }
        }
    
        /// <summary>
        /// Exposes the protected OnMouseDown so a test can press the left button at a given grid
        /// point.
        /// </summary>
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
                // With visibility Always, the button is present in the cell whatever cell is
                // current or under the mouse.
                column.CellButtonStyle.ButtonVisibility = CellButtonVisibility.Always;
                grid.Columns.Add(column);
                grid.Rows.Add("value");
                form.Controls.Add(grid);
                form.Show();
                grid.Refresh();

                LLRichDataGridViewCellButtonClickEventArgs clicked = null;
                grid.CellButtonClick += (s, e) => clicked = e;
                Rectangle cell = grid.GetCellDisplayRectangle(0, 0, false);
                // The press lands 8 pixels inside the cell's right edge at mid height, where the
                // test expects the button to be drawn.
                grid.Press(new Point(cell.Right - 8, cell.Y + cell.Height / 2));

                Assert.NotNull(clicked);
                Assert.Same(button, clicked.CellButton);
                // The event arguments carry both the button that was pressed and the cell it was
                // pressed in.
                Assert.Same(grid.Rows[0].Cells[0], clicked.Cell);
            }
        }
    
        [Fact]
        public void CheckedListBoundLikeTheUserFormsReportsCheckedKeysAndSelection()
        {
            DataTable users = new DataTable();
            users.Columns.Add("id", typeof(int));
            users.Columns.Add("full_name");
            users.Rows.Add(7, "Ann");
            users.Rows.Add(9, "Bob");
            users.Rows.Add(12, "Cid");
            using (Form form = new Form())
            {
                LLListBox list = new LLListBox();
                list.ListBoxType = ListBoxTypes.CheckBoxList;
                list.CheckOnClick = true;
                form.Controls.Add(list);
                form.Show();
                list.DataSource = users;
                list.KeyMember = "id";
                list.ValueMember = "full_name";
                Application.DoEvents();
                int checkedChanges = 0, selectionChanges = 0;
                list.CheckedItemsChanged += (s, e) => checkedChanges++;
                list.SelectedIndexChanged += (s, e) => selectionChanges++;

                Assert.Equal(new object[] { "Ann", "Bob", "Cid" }, list.Items.Cast<LLListBoxItem>().Select(i => i.Value).ToArray());
                // Checking Cid directly is the first checked-items change. The click on Ann below
                // is the second.
                list.Items[2].CheckState = CheckState.Checked;
                // CheckOnClick: a click anywhere on the item checks it.
                Rectangle ann = list.MyInnerListBox.GetItemRectangle(0);
                // OnMouseDown is protected on Control, so it is invoked through reflection at 60
                // pixels into Ann's row, at mid height.
                typeof(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(list.MyInnerListBox,
                    new object[] { new MouseEventArgs(MouseButtons.Left, 1, ann.X + 60, ann.Y + ann.Height / 2, 0) });
                Assert.Equal(2, checkedChanges);
                // CheckedItems follow list order, not the order of checking: Ann (7) was checked
                // after Cid (12) but comes first.
                Assert.Equal(new object[] { 7, 12 }, list.CheckedItems.Cast<LLListBoxItem>().Select(i => i.Key).ToArray());

                list.SelectedIndex = 1;
                Assert.Equal("Bob", list.SelectedValue);
                Assert.Equal(9, list.SelectedKey);
                // Setting Selected on item 2 moves SelectedIndex to 2 and clears item 1's
                // Selected, leaving one selected item.
                list.Items[2].Selected = true;
                Assert.Equal(2, list.SelectedIndex);
                Assert.False(list.Items[1].Selected);
                Assert.Same(list.Items[2], list.SelectedItems.Cast<LLListBoxItem>().Single());
                // Setting SelectedIndex and then Selected gives at least two changes. The check
                // uses >= because the earlier click on Ann may have changed the selection too.
                Assert.True(selectionChanges >= 2);
            }
        }

        [Fact]
        public void ComboShowsTheSelectedItemAndMovesItemsBetweenLists()
        {
            using (Form form = new Form())
            {
                LLComboBox combo = new LLComboBox();
                form.Controls.Add(combo);
                form.Show();
                combo.Items.Add(new LLListBoxItem("one", 1, ""));
                combo.Items.Add(new LLListBoxItem("two", 2, ""));
                // Selecting by key finds the item with key 2 at index 1 and shows its value,
                // "two", as the text.
                combo.SelectedKey = 2;
                Assert.Equal(1, combo.SelectedIndex);
                Assert.Equal("two", combo.Text);

                // An item belongs to one list: adding it to another takes it out of the first.
                LLComboBox other = new LLComboBox();
                form.Controls.Add(other);
                other.Items.Add(combo.Items[0]);
                // The item moved to other, so the first combo drops from two items to one.
                Assert.Equal(1, combo.Items.Count);
                Assert.Equal("one", other.Items[0].Value);
            }
        }

        [Fact]
        public void RichComboRaisesSelectedIndexChangedWhenARowIsPickedInItsDropDown()
        {
            using (Form form = new Form())
            {
                LLRichComboBox combo = new LLRichComboBox();
                combo.Columns.Add("Name", "Name");
                combo.Rows.Add("Ann");
                combo.Rows.Add("Bob");
                // The one column serves both as the shown text and as SelectedValue.
                combo.DisplayColumn = combo.ValueColumn = combo.Columns[0];
                form.Controls.Add(combo);
                form.Show();
                int changes = 0;
                object value = null;
                combo.SelectedIndexChanged += (s, e) => { changes++; value = combo.SelectedValue; };

                combo.ShowDropDown();
                // Row 1 is made current before the click, so the pick reads Bob.
                combo.DataGridView.CurrentCell = combo.Rows[1].Cells[0];
                // OnCellMouseClick is protected, so it is invoked through reflection with column 0
                // and row 1, a left click on Bob's row inside the drop-down grid.
                typeof(DataGridView).GetMethod("OnCellMouseClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(combo.DataGridView,
                    new object[] { new DataGridViewCellMouseEventArgs(0, 1, 5, 5, new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)) });
                Assert.Equal(1, changes);
                Assert.Equal("Bob", value);
                Assert.Equal("Bob", combo.Text);

                // The same row again is no change.
                combo.SelectedValue = "Bob";
                Assert.Equal(1, changes);
            }
        }

        [Fact]
        public void RichComboWithNoRowsClosesItsDropDownOnEnter()
        {
            using (Form form = new Form())
            {
                LLRichComboBox combo = new LLRichComboBox();
                combo.Columns.Add("Name", "Name");
                combo.DisplayColumn = combo.ValueColumn = combo.Columns[0];
                form.Controls.Add(combo);
                form.Show();

                combo.ShowDropDown();
                // Enter in a drop-down with no rows must close the grid and leave SelectedIndex at
                // -1.
                typeof(DataGridView).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(combo.DataGridView,
                    new object[] { new KeyEventArgs(Keys.Enter) });
                Assert.False(combo.DataGridView.Visible);
                Assert.Equal(-1, combo.SelectedIndex);
            }
        }

        /// <summary>
        /// Runs three times, picking item two with Enter, with a click, or with a press and
        /// release.
        /// </summary>
        [Theory]
        [InlineData("OnKeyDown")]
        [InlineData("OnClick")]
        [InlineData("OnMouseUp")]
        public void ComboTakesTheItemPickedInItsDropDownWithEnterOrAClick(string pick)
        {
            using (Form form = new Form())
            {
                LLComboBox combo = new LLComboBox();
                combo.DropDownStyle = DropDownStyles.DropDownList;
                combo.Items.Add("one");
                combo.Items.Add("two");
                form.Controls.Add(combo);
                form.Show();
                combo.SelectedIndex = 0;
                int changes = 0;
                combo.SelectedIndexChanged += (s, e) => changes++;

                combo.ShowDropDown();
                // POwner of an item is the InnerListBox that shows it in the drop-down.
                InnerListBox list = combo.Items[0].POwner;
                // A press and release on the item, which Mono's list answers with a change of its own
                // after the click; else the change comes first, as a click after a press does on .NET.
                Rectangle item = list.GetItemRectangle(1);
                // The press point is 5 pixels right and 2 pixels down inside item 1's rectangle.
                MouseEventArgs press = new MouseEventArgs(MouseButtons.Left, 1, item.X + 5, item.Y + 2, 0);
                if (pick == "OnMouseUp")
                    typeof(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(list, new object[] { press });
                else
                    list.SelectedIndex = 1;
                // Each handler gets the argument type it expects: EventArgs.Empty for OnClick, the
                // same press for OnMouseUp, and an Enter KeyEventArgs for OnKeyDown.
                typeof(Control).GetMethod(pick, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(list,
                    new object[] { pick == "OnClick" ? EventArgs.Empty : pick == "OnMouseUp" ? press : (EventArgs)new KeyEventArgs(Keys.Enter) });
                // DoEvents runs any queued messages before the changes are counted, so a late
                // change would also be counted.
                Application.DoEvents();
                // Whichever way the item was picked, the combo must report exactly one change.
                Assert.Equal(1, changes);
                Assert.Equal("two", combo.Text);
            }
        }

        class PressableCombo : LLComboBox
        {
            public void Press(Point p) { OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)); }
        }

        [Fact]
        public void CheckedComboOpensItsItemsInTheDropDown()
        {
            using (Form form = new Form())
            {
                PressableCombo combo = new PressableCombo();
                combo.DropDownStyle = DropDownStyles.DropDownList;
                combo.ComboBoxType = ListBoxTypes.Checked;
                foreach (string colour in new[] { "Red", "Green", "Blue" })
                    combo.Items.Add(colour);
                form.Controls.Add(combo);
                form.Show();
                Application.DoEvents();
                // The press is 8 pixels in from the right end at mid height, where the drop-down
                // arrow is.
                combo.Press(new Point(combo.Width - 8, combo.Height / 2));

                InnerListBox list = combo.Items[0].POwner;
                // The list sits in a host control, and that host's parent must be a
                // ToolStripDropDown.
                Control dropDown = list.Parent.Parent;
                Assert.IsType<ToolStripDropDown>(dropDown);
                Assert.True(list.Visible);
                // The host sits at the drop-down's top-left corner.
                Assert.Equal(Point.Empty, list.Parent.Location);
                Assert.Equal(new object[] { "Red", "Green", "Blue" }, list.Items.Cast<LLListBoxItem>().Select(i => i.Value).ToArray());
                ((ToolStripDropDown)dropDown).Close();
            }
        }

        [Fact]
        public void ProgressCellFillsItsShareOfTheCell()
        {
            using (Form form = new Form())
            using (Bitmap bitmap = new Bitmap(101, 20))
            using (Graphics g = Graphics.FromImage(bitmap))
            {
                DataGridView grid = new DataGridView();
                grid.Columns.Add(new RichDataGridViewProgressColumn());
                // A value of 30 drawn across 101 pixels should fill about 30 of them. The 25 to 35
                // range below allows for borders and rounding.
                grid.Rows.Add(30m);
                // The grid is added to the form, which is never shown. The cell's foreground is
                // then drawn straight into the bitmap, not through the grid's own painting.
                form.Controls.Add(grid);
                ((RichDataGridViewProgressCell)grid.Rows[0].Cells[0]).DrawCellForeground(g, new Rectangle(0, 0, 101, 20), grid.Rows[0].Cells[0].Value, false);

                // The pixel at x = 5 is taken as the bar colour. Counting the matching pixels
                // along y = 10 over x from 0 to 99 measures the bar's width.
                Color bar = bitmap.GetPixel(5, 10);
                int filled = Enumerable.Range(0, 100).Count(x => bitmap.GetPixel(x, 10) == bar);
                Assert.InRange(filled, 25, 35);
            }
        }

        [Fact]
        public void ProgressCellIsEditedOnTheGridAndKeepsTheNewValue()
        {
            using (Form form = new Form())
            {
                LLRichDataGridView grid = new LLRichDataGridView();
                grid.Columns.Add(new RichDataGridViewProgressColumn());
                grid.Rows.Add(30m);
                form.Controls.Add(grid);
                form.Show();
                grid.CurrentCell = grid.Rows[0].Cells[0];

                // BeginEdit returns true only when editing starts, and this column's editing
                // control is a NumericUpDown.
                Assert.True(grid.BeginEdit(true));
                ((NumericUpDown)grid.EditingControl).Value = 55;
                // EndEdit commits the control's 55 into the cell as the decimal 55m.
                Assert.True(grid.EndEdit());
                Assert.Equal(55m, grid.Rows[0].Cells[0].Value);
            }
        }

        [Fact]
        public void BoundProgressCellWithoutAValueIsShownAndEdited()
        {
            using (Form form = new Form())
            {
                LLRichDataGridView grid = new LLRichDataGridView();
                DataTable table = BindProgressColumn(form, grid, DBNull.Value);
                form.Show();
                Application.DoEvents();
                grid.CurrentCell = grid.Rows[0].Cells[0];

                Assert.True(grid.BeginEdit(true));
                // A cell holding DBNull opens in the editor as 0.
                Assert.Equal(0m, ((NumericUpDown)grid.EditingControl).Value);
                ((NumericUpDown)grid.EditingControl).Value = 55;
                Assert.True(grid.EndEdit());
                // The edited value reaches the bound table's row as the decimal 55m.
                Assert.Equal(55m, table.Rows[0][0]);
            }
        }

        [Fact]
        public void PrintDocumentPrintsABoundProgressCellWithoutAValue()
        {
            using (Form form = new Form())
            {
                DataGridView grid = new DataGridView();
                BindProgressColumn(form, grid, 30m, DBNull.Value);
                // The second bound row holds DBNull.Value, the empty cell the printer must cope
                // with.
                Assert.Equal(DBNull.Value, grid.Rows[1].Cells[0].Value);
                BitmapPrintDocument document = new BitmapPrintDocument();
                document.DataGridView = grid;

                // Both rows fit on one page, and the DBNull cell must not stop the job from
                // finishing.
                Assert.Equal(1, document.PrintPages(new Rectangle(50, 50, 600, 800)));
            }
        }

        [Fact]
        public void GridScrolledSidewaysStillPaintsWhenItsColumnsGoAndComeBack()
        {
            DataTable table = new DataTable();
            // Twelve columns are too wide for 300 pixels, and making the last cell current scrolls
            // the grid sideways.
            for (int i = 0; i < 12; i++)
                table.Columns.Add("Column" + i);
            table.Rows.Add(new object[12]);
            using (Form form = new Form())
            using (Bitmap bitmap = new Bitmap(300, 200))
            {
                LLRichDataGridView grid = new LLRichDataGridView();
                grid.Size = bitmap.Size;
                form.Controls.Add(grid);
                form.Show();
                grid.DataSource = table;
                grid.CurrentCell = grid.Rows[0].Cells[11];

                // Unbinding removes the columns while the grid is scrolled. Drawing, rebinding and
                // drawing again must succeed and leave the horizontal offset back at 0.
                grid.DataSource = null;
                grid.DrawToBitmap(bitmap, new Rectangle(Point.Empty, bitmap.Size));
                grid.DataSource = table;
                grid.DrawToBitmap(bitmap, new Rectangle(Point.Empty, bitmap.Size));
                Assert.Equal(0, grid.HorizontalScrollingOffset);
            }
        }

        [Fact]
        public void GridWithAWideHiddenColumnMovesSidewaysWhenItsScrollBarIsScrolledToTheEnd()
        {
            using (Form form = new Form())
            {
                LLRichDataGridView grid = new LLRichDataGridView { Size = new Size(400, 200), AllowUserToAddRows = false };
                foreach (string name in new[] { "Id", "Title", "A", "B", "C" })
                    grid.Columns.Add(name, name);
                grid.Columns["Id"].Visible = false;
                // The hidden Id column is 200 pixels wide and must not count toward the scroll
                // width. Title alone is 200, and A, B and C at their default widths push the total
                // past 400.
                grid.Columns["Id"].Width = grid.Columns["Title"].Width = 200;
                grid.Rows.Add();
                form.Controls.Add(grid);
                form.Show();
                // Drawing once lays out the grid, so its horizontal scroll bar is visible before
                // the test looks for it.
                using (Bitmap bitmap = new Bitmap(grid.Width, grid.Height))
                    grid.DrawToBitmap(bitmap, grid.ClientRectangle);
                HScrollBar bar = grid.Controls.OfType<HScrollBar>().Single();
                Assert.True(bar.Visible);
                // Maximum - LargeChange + 1 is the largest value a user can scroll to. At that
                // point the first column past the row headers must be A, so Title has scrolled out
                // of view.
                typeof(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(bar,
                    new object[] { new ScrollEventArgs(ScrollEventType.LargeIncrement, bar.Maximum - bar.LargeChange + 1) });
                Assert.Equal("A", grid.Columns[grid.HitTest(grid.RowHeadersWidth + 5, 5).ColumnIndex].Name);
            }
        }

        /// <summary>Runs the document's print job onto a bitmap (Mono prints nothing without a printer).</summary>
        class BitmapPrintDocument : LLGridPrintDocument
        {
            /// <summary>
            /// Sizes the page bitmap to margins.Right + X by Bottom + Y; for example, margins (50,
            /// 50, 600, 800) give 700 by 900. Calls OnBeginPrint once, then OnPrintPage with fresh
            /// arguments until HasMorePages is false, and returns the number of pages.
            /// </summary>
            public int PrintPages(Rectangle margins)
            {
                using (Bitmap page = new Bitmap(margins.Right + margins.X, margins.Bottom + margins.Y))
                using (Graphics g = Graphics.FromImage(page))
                {
                    OnBeginPrint(new PrintEventArgs());
                    int pages = 0;
                    PrintPageEventArgs e;
                    do
                    {
                        // New arguments each time make HasMorePages start false, so it is true
                        // only when the document sets it for that page.
                        e = new PrintPageEventArgs(g, margins, new Rectangle(Point.Empty, page.Size), null);
                        OnPrintPage(e);
                        // The loop condition also stops at 100 pages, so a document that never
                        // reports its last page still ends.
                        pages++;
                    }
                    while (e.HasMorePages && pages < 100);
                    return pages;
                }
            }
        }

        [Fact]
        public void PrintDocumentSpreadsTheVisibleRowsOverPages()
        {
            using (Form form = new Form())
            {
                DataGridView grid = new DataGridView();
                grid.AllowUserToAddRows = false;
                grid.Columns.Add("Name", "Name");
                for (int i = 0; i < 120; i++)
                    grid.Rows.Add("row " + i);
                form.Controls.Add(grid);
                form.Show();
                BitmapPrintDocument document = new BitmapPrintDocument();
                document.DataGridView = grid;
                Rectangle margins = new Rectangle(50, 50, 600, 800);
                // Rows per page is the margin height less the header height, divided by the row
                // height. For example, a header of 23 and rows of 22 give (800 - 23) / 22 = 35.
                int rowsPerPage = (margins.Height - grid.ColumnHeadersHeight) / grid.Rows[0].Height;

                // This is rounding-up division. At 35 rows per page, 120 rows give (120 + 34) / 35
                // = 4 pages.
                Assert.Equal((120 + rowsPerPage - 1) / rowsPerPage, document.PrintPages(margins));

                // Hidden (filtered) rows are not printed.
                for (int i = 0; i < 120; i += 2)
                    grid.Rows[i].Visible = false;
                // With every even row hidden, 60 rows remain, which at 35 per page gives (60 + 34)
                // / 35 = 2 pages.
                Assert.Equal((60 + rowsPerPage - 1) / rowsPerPage, document.PrintPages(margins));
            }
        }

        [Fact]
        public void PrintDocumentPrintsARowTallerThanThePageOnAPageOfItsOwn()
        {
            using (Form form = new Form())
            {
                DataGridView grid = new DataGridView();
                grid.AllowUserToAddRows = false;
                grid.Columns.Add("Name", "Name");
                for (int i = 0; i < 3; i++)
                    grid.Rows.Add("row " + i);
                // Row 1 is 1000 pixels high, taller than the 800-pixel margin height, so rows 0, 1
                // and 2 each print on a page of their own.
                grid.Rows[1].Height = 1000;
                form.Controls.Add(grid);
                form.Show();
                BitmapPrintDocument document = new BitmapPrintDocument();
                document.DataGridView = grid;

                Assert.Equal(3, document.PrintPages(new Rectangle(50, 50, 600, 800)));
            }
        }
    }
}
