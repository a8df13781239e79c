/*
 * Covers ELListBox and ELComboBox: checking and selecting with mouse and keys, binding with key
 * and value members, picking by typing and from the drop-down, and CopyTo into an offset array.
 * Show sizes each control, adds it to the shared form and pumps messages. Only then is input sent
 * to the control's InnerListBox or TextBox child. Dispose frees the form after each test.
 */
using System;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.EntryLib;
using Xunit;

namespace EntryLib.Tests
{
    public class ListTests : IDisposable
    {
        readonly Form form = new Form();

        public void Dispose()
        {
            form.Dispose();
        }

        T Show<T>(T control) where T : Control
        {
            control.Size = new Size(200, 150);
            form.Controls.Add(control);
            form.Show();
            // DoEvents runs the queued messages so the control is created and laid out before the
            // test reads item positions.
            Application.DoEvents();
            return control;
        }

        [Fact]
        public void ListBoxSelectsAndChecksItemsFromMouseAndKeys()
        {
            ELListBox list = Show(new ELListBox());
            list.ListBoxType = ListBoxTypes.Checked;
            list.Items.Add("red");
            list.Items.Add("green");
            list.Items.Add("blue");
            int selectionEvents = 0, checkEvents = 0;
            list.SelectedIndexChanged += delegate { selectionEvents++; };
            list.CheckedItemsChanged += delegate { checkEvents++; };
            InnerListBox inner = list.Controls.OfType<InnerListBox>().Single();

            // The point y = 2 is inside the first row. The first click only selects "red" and does
            // not check it.
            Input.Click(inner, new Point(60, 2));
            Assert.Equal("red", list.SelectedValue);
            Assert.Equal(1, selectionEvents);
            Assert.Empty(list.CheckedItems);

            // A second click on the already selected "red" checks it. Down then moves to "green",
            // one more selection change, and Space checks "green", making two check events.
            Input.Click(inner, new Point(60, 2));
            Input.Key(inner, Keys.Down);
            Input.Key(inner, Keys.Space);
            Assert.Equal(1, list.SelectedIndex);
            Assert.Equal(2, selectionEvents);
            Assert.Equal(new[] { "red", "green" }, list.CheckedItems.Cast<ELListBoxItem>().Select(i => i.Value));
            Assert.Equal(2, checkEvents);

            // Clearing CheckedItems empties it and raises one more check event, the third.
            list.CheckedItems.Clear();
            Assert.Empty(list.CheckedItems);
            Assert.Equal(3, checkEvents);
        }

        [Fact]
        public void BoundListBoxTakesKeysAndValuesFromTheRows()
        {
            DataTable table = new DataTable();
            table.Columns.Add("id", typeof(int));
            table.Columns.Add("TagName", typeof(string));
            table.Rows.Add(1, "alpha");
            table.Rows.Add(2, "beta");
            ELListBox list = Show(new ELListBox());
            list.DataSource = table;
            // KeyMember and ValueMember pick the table columns that SelectedKey and SelectedValue
            // read from the selected row.
            list.KeyMember = "id";
            list.ValueMember = "TagName";

            list.SelectedIndex = 1;
            Assert.Equal(2, list.SelectedKey);
            Assert.Equal("beta", list.SelectedValue);
            // While the list is bound, adding to Items directly throws. A row added to the table
            // shows up as a third item instead.
            Assert.Throws<InvalidOperationException>(() => list.Items.Add("gamma"));
            table.Rows.Add(3, "gamma");
            Assert.Equal(3, list.Items.Count);

            // Setting DataSource to null removes all items that came from the table.
            list.DataSource = null;
            Assert.Equal(0, list.Items.Count);
        }

        [Fact]
        public void ComboBoxSelectsByTypingKeysAndDropDownClick()
        {
            ELComboBox combo = Show(new ELComboBox());
            combo.Items.Add("red");
            combo.Items.Add("green");
            combo.Items.Add("blue");
            int events = 0;
            combo.SelectedIndexChanged += delegate { events++; };
            TextBox box = combo.Controls.OfType<TextBox>().Single();

            // Typing a whole item name into the edit box selects that item, "green" at index 1.
            Input.Type(box, "green");
            Assert.Equal(1, combo.SelectedIndex);
            // Down moves to the next item and puts its text in the box. This is the second
            // selection change.
            Input.Key(box, Keys.Down);
            Assert.Equal("blue", combo.Text);
            Assert.Equal(2, events);

            // The drop-down list is the InnerListBox inside the combo's ELListBox child, reached
            // through two Single() calls.
            InnerListBox inner = combo.Controls.OfType<ELListBox>().Single().Controls.OfType<InnerListBox>().Single();
            // In DropDownList mode a click on the edit area opens the list like the arrow button.
            combo.DropDownStyle = DropDownStyles.DropDownList;
            combo.Refresh();
            // The click is three quarters across the combo, on the edit area rather than at the
            // right end.
            Input.Click(combo, new Point(combo.Width * 3 / 4, combo.Height / 2));
            Assert.True(inner.Visible);
            // The point (30, 2) falls in the first row, so "red" is picked, the third selection
            // change.
            Input.Click(inner, new Point(30, 2));
            Assert.Equal("red", combo.Text);
            Assert.Equal(3, events);
        }

        [Fact]
        public void ItemsCopyIntoAnArrayOfExactlyTheirCount()
        {
            ELListBox list = Show(new ELListBox());
            list.Items.Add("red");
            list.Items.Add("green");
            object[] items = new object[3];
            // CopyTo at index 1 fills slots 1 and 2 of the three-slot array and leaves slot 0
            // null. The copied objects are ELListBoxItem wrappers, not the added strings.
            list.Items.CopyTo(items, 1);
            Assert.Equal(new[] { "red", "green" }, items.Skip(1).Cast<ELListBoxItem>().Select(i => i.Value));
        }
    }
}
