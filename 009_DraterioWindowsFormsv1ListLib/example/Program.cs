/*
 * Builds one form whose two-by-two table holds the carousel, the time line, a panel of two combos
 * and the grid, with a status label under the table. Every event handler writes a short message
 * into that shared label, so the latest event always overwrites the previous one.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.ListLib;

namespace ListLibExample
{
    /// <summary>
    /// Shows the ListLib controls no program of the project uses: the carousel, the time line, the
    /// checked and the multi-column combo, and a rich grid with entry, check, progress and combo
    /// columns and a cell button. The status line reports their events.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main()
        {
            // This is called before any control is created, so every control below is drawn with
            // visual styles.
            Application.EnableVisualStyles();
            Form form = new Form { Text = "ListLib example", Size = new Size(900, 640) };
            Label status = new Label { Dock = DockStyle.Bottom, Height = 22 };
            TableLayoutPanel layout = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, RowCount = 2 };
            // Four 50 percent styles split the table into equal quarters, so on the 900-wide form
            // each column gets about half the client width.
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50));
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50));
            layout.RowStyles.Add(new RowStyle(SizeType.Percent, 50));
            layout.RowStyles.Add(new RowStyle(SizeType.Percent, 50));

            LLCarousel carousel = new LLCarousel { Dock = DockStyle.Fill };
            foreach (string name in new[] { "Mercury", "Venus", "Earth", "Mars", "Jupiter" })
                carousel.Items.Add(new LLCarouselItem(name));
            carousel.SelectionChanged += (s, e) => status.Text = "Carousel: " + carousel.SelectedItem.Text;
            carousel.DoubleClick += (s, e) => carousel.StepToNextItem();

            LLTimeLineList timeLine = new LLTimeLineList { Dock = DockStyle.Fill, HeaderText = "Time line", Metric = TimeLineListMetric.Minute };
            // The time line spans one hour, from 8:00 to 9:00 today, and the items below give
            // their times as TimeSpan pairs, such as 2 and 20 minutes for Build.
            timeLine.StartDate = DateTime.Today.AddHours(8);
            timeLine.EndDate = DateTime.Today.AddHours(9);
            timeLine.Items.Add(new LLTimeLineListItem("Build", TimeSpan.FromMinutes(2), TimeSpan.FromMinutes(20)));
            timeLine.Items.Add(new LLTimeLineListItem("Test", TimeSpan.FromMinutes(20), TimeSpan.FromMinutes(35)));
            timeLine.ValuesChanged += (s, e) => status.Text = "Time line item moved or resized";

            FlowLayoutPanel combos = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown };
            LLComboBox colours = new LLComboBox { Width = 250 };
            colours.DropDownStyle = DropDownStyles.DropDownList;
            // The combo uses a fixed list with checkboxes, so CheckedItemsChanged rather than
            // typed text drives the status.
            colours.ComboBoxType = ListBoxTypes.Checked;
            foreach (string colour in new[] { "Red", "Green", "Blue" })
                colours.Items.Add(colour);
            colours.CheckedItemsChanged += (s, e) => status.Text = "Checked colours: " + colours.CheckedItems.Count;
            LLRichComboBox people = new LLRichComboBox { Width = 250 };
            people.Columns.Add("Name", "Name");
            people.Columns.Add("City", "City");
            people.Rows.Add("Ann", "Oslo");
            people.Rows.Add("Bob", "Lyon");
            people.DisplayColumn = people.Columns[0];
            // Both the shown text and SelectedValue come from the Name column, so the status line
            // shows a name such as Ann.
            people.ValueColumn = people.Columns[0];
            people.SelectedIndexChanged += (s, e) => status.Text = "Person: " + people.SelectedValue;
            combos.Controls.Add(colours);
            combos.Controls.Add(people);

            LLRichDataGridView grid = new LLRichDataGridView { Dock = DockStyle.Fill };
            RichDataGridViewEntryColumn entry = new RichDataGridViewEntryColumn { HeaderText = "Entry", Width = 140 };
            entry.CellButtonStyle.Buttons.Add(new LLRichDataGridViewCellButton());
            RichDataGridViewComboColumn combo = new RichDataGridViewComboColumn { HeaderText = "Combo", ComboValueType = ComboValueTypes.SelectedIndex };
            combo.Items.Add("One");
            combo.Items.Add("Two");
            // The values in each row added below follow this column order: text, bool, decimal
            // progress, then the combo value.
            grid.Columns.AddRange(new DataGridViewColumn[] { entry, new RichDataGridViewCheckColumn { HeaderText = "Check" },
                new RichDataGridViewProgressColumn { HeaderText = "Progress" }, combo });
            grid.Rows.Add("first", true, 30m, 0);
            // Because ComboValueType is SelectedIndex, the combo values 0 and 1 index into Items
            // and select One and Two.
            grid.Rows.Add("second", false, 80m, 1);
            grid.CellButtonClick += (s, e) => status.Text = "Cell button in row " + e.Cell.RowIndex;
            grid.FilterChanged += (s, e) => status.Text = "Filter of " + e.Column.HeaderText + " changed";

            layout.Controls.Add(carousel, 0, 0);
            layout.Controls.Add(timeLine, 1, 0);
            layout.Controls.Add(combos, 0, 1);
            layout.Controls.Add(grid, 1, 1);
            form.Controls.Add(layout);
            // Docking runs from the last added control back, so the status label is docked first
            // and the Fill table takes only the space above it.
            form.Controls.Add(status);
            // This blocks on the message loop until the form is closed.
            Application.Run(form);
        }
    }
}
