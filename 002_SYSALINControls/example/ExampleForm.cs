/*
 * Main turns on visual styles and runs the message loop on an ExampleForm, whose constructor fills
 * a full-window tab control with four pages. Each page comes from its own static builder that
 * creates, wires and returns its controls, so the pages share no state. Only the grid page moves
 * data: generated rows go into a DataTable that is bound to the grid, edits retitle the form, and
 * a button exports the grid.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using SYSALIN.Controls.Grid;
using SYSALIN.Controls.Grid.Buttons;
using SYSALIN.Controls.Grid.Checkbox;
using SYSALIN.Controls.Grid.Columns;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Export;
using SYSALIN.Controls.Grid.Filter;
using SYSALIN.Controls.Grid.Slider;
using SYSALIN.Controls.Grid.Summary;
using SYSALIN.Controls.Misc;
using SYSALIN.Controls.NavigationBar;

namespace SYSALINControls.Example
{
    /// <summary>
    /// Shows the part's controls that no program of the project uses: the tree grid (bound to a
    /// table, with filter row, global filter, summary row and Excel export), a tree of rows, the
    /// navigation bar with an item panel, the splitter and the small controls.
    /// </summary>
    public class ExampleForm : Form
    {
        /// <summary>
        /// Windows Forms runs its UI on a single-threaded apartment, which clipboard, drag-and-drop
        /// and the common dialogs need.
        /// </summary>
        [STAThread]
        public static void Main()
        {
            // This is called before the form is constructed because visual styles apply only to
            // controls created after this call.
            Application.EnableVisualStyles();
            Application.Run(new ExampleForm());
        }

        public ExampleForm()
        {
            Text = "SYSALIN controls";
            Size = new Size(900, 600);
            TabControl tabs = new TabControl { Dock = DockStyle.Fill };
            tabs.TabPages.Add(GridPage());
            tabs.TabPages.Add(TreePage());
            tabs.TabPages.Add(NavigationPage());
            tabs.TabPages.Add(SmallControlsPage());
            Controls.Add(tabs);
        }

        private static TabPage GridPage()
        {
            DataTable table = new DataTable();
            table.Columns.Add("Database", typeof(string));
            table.Columns.Add("Tables", typeof(int));
            table.Columns.Add("Size (MB)", typeof(double));
            string[] names = { "Customers", "Orders", "Stock", "Archive", "Reports", "Staff", "Invoices", "Logs" };
            for (int i = 0; i < names.Length; i++)
                table.Rows.Add(names[i], 3 + i * 7 % 11, Math.Round(12.5 * (i + 1) * (i % 3 + 1), 1));

            TreeListView grid = new TreeListView { Dock = DockStyle.Fill, ShowFilterRow = true, ShowSummaryRow = true, HotTracking = true, SelectionType = SelectionType.Cell, MultiSelect = true };
            // Binding follows each new BindingContext (page, then form); the summarizer goes on once.
            grid.DataBindingComplete += delegate
            {
                // This reads the grid's second column, so it relies on binding having created at
                // least two columns by the time the event fires.
                if (grid.ColumnSummarizers.GetSummarizers(grid.Columns[1]).Count == 0)
                    grid.ColumnSummarizers.AddSummarizer(grid.Columns[1], new MaxSummarizer());
            };
            // The source is assigned after the handler is attached, so a completion event raised
            // by this binding is not missed.
            grid.DataSource = table;
            // FindForm is called only when an edit happens, by which time the grid sits inside the
            // form, so it finds the window to retitle.
            grid.AfterCellValueChange += (s, e) => grid.FindForm().Text = "Changed: " + e.Cell.Text;

            GlobalTextFilterControl filter = new GlobalTextFilterControl { Dock = DockStyle.Top, TreeList = grid };
            Button export = new Button { Text = "Export to .xls", Dock = DockStyle.Bottom };
            export.Click += delegate
            {
                string path = Path.Combine(Path.GetTempPath(), "sysalin-example.xls");
                new XLExport { OpenAfterExport = false }.ExportFile(grid, path, "Databases");
                MessageBox.Show("Written to " + path);
            };
            TabPage page = new TabPage("Grid");
            // Docked controls are laid out in reverse order of adding, so the Fill grid added
            // first takes only the space left by the filter at the top and the button at the
            // bottom.
            page.Controls.Add(grid);
            page.Controls.Add(filter);
            page.Controls.Add(export);
            return page;
        }

        private static TabPage TreePage()
        {
            TreeListView tree = new TreeListView { Dock = DockStyle.Fill, TreeMode = true, GridLines = SYSALIN.Controls.Grid.Render.GridLines.Both };
            tree.Columns.Add(new TreeListColumn { Text = "Folder", Width = 220 });
            tree.Columns.Add(new TreeListCheckBoxColumn { Text = "Backup", Width = 70 });
            foreach (string drive in new[] { "Documents", "Pictures", "Music" })
            {
                // Three top-level rows each get three children below them, twelve rows in all; for
                // example, Documents holds Documents 1 to 3.
                TreeListRow row = NewRow(tree, drive);
                tree.Rows.Add(row);
                for (int i = 1; i <= 3; i++)
                    row.Children.Add(NewRow(tree, drive + " " + i));
            }
            TabPage page = new TabPage("Tree");
            page.Controls.Add(tree);
            return page;
        }

        private static TreeListRow NewRow(TreeListView tree, string text)
        {
            TreeListRow row = new TreeListRow(tree);
            row.Cells.Add(new TreeListCell(text));
            // The second cell comes from the checkbox column itself so that its type matches that
            // column; NewRow therefore needs both columns added before any row is made.
            row.Cells.Add(tree.Columns[1].CreateTreeListCell());
            return row;
        }

        private static TabPage NavigationPage()
        {
            ExNavigationBar bar = new ExNavigationBar { Dock = DockStyle.Left, Width = 200 };
            foreach (string name in new[] { "Mail", "Calendar", "Contacts" })
            {
                ExNavigationPanel panel = new ExNavigationPanel { Text = name };
                ItemPanel items = new ItemPanel { Dock = DockStyle.Fill };
                for (int i = 1; i <= 3; i++)
                    items.AddItem(new Item { Text = name + " " + i, Image = new Bitmap(32, 32) });
                panel.Controls.Add(items);
                bar.AddPanel(panel);
            }
            ExSplitter splitter = new ExSplitter { Dock = DockStyle.Left, ExpandingControl = bar };
            TabPage page = new TabPage("Navigation bar");
            page.Controls.Add(new Label { Text = "Content", Dock = DockStyle.Fill });
            // Docking is reversed here too: the bar, added last, docks left first, the splitter
            // sits at its right edge, and the label fills the rest.
            page.Controls.Add(splitter);
            page.Controls.Add(bar);
            return page;
        }

        private static TabPage SmallControlsPage()
        {
            FlowLayoutPanel flow = new FlowLayoutPanel { Dock = DockStyle.Fill };
            flow.Controls.Add(new ExButton { Text = "ExButton", Size = new Size(100, 30) });
            flow.Controls.Add(new ExHyperlink { Text = "ExHyperlink", Size = new Size(100, 30) });
            flow.Controls.Add(new ExCheckBox { Text = "ExCheckBox", Size = new Size(120, 30) });
            flow.Controls.Add(new ExSlider { Size = new Size(200, 40) });
            flow.Controls.Add(new ExProgressBar { Size = new Size(200, 24), Value = 40 });
            flow.Controls.Add(new RatingControl { Size = new Size(120, 30) });
            flow.Controls.Add(new SwitchControl());
            TabPage page = new TabPage("Small controls");
            page.Controls.Add(flow);
            return page;
        }
    }
}
