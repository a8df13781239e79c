/*
 * Tests the SYSALIN grid controls. One test clicks a vertical scroll bar's track and checks both
 * its value and its Scroll event. Another exports a tree-list grid to an .xls file and reads it
 * back with NPOI's HSSFWorkbook.
 */
using System.IO;
using System.Windows.Forms;
using NPOI.HSSF.UserModel;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Export;
using SYSALIN.Controls.Grid.ScrollBar;
using Xunit;

namespace SYSALINControls.Tests
{
    /// <summary>
    /// Exposes the protected mouse handlers so a test can click at a given y on the track.
    /// </summary>
    internal class ClickableScrollBar : VScrollBarEx
    {
        public void Click(int y)
        {
            MouseEventArgs e = new MouseEventArgs(MouseButtons.Left, 1, Width / 2, y, 0);
            OnMouseDown(e);
            OnMouseUp(e);
        }
    }

    public class ControlTests
    {
        [Fact]
        public void ScrollBarValueFollowsAClickOnItsTrack()
        {
            // The track runs over 217 pixels and maps to values 0 to 1000.
            ClickableScrollBar bar = new ClickableScrollBar { Height = 217, Maximum = 1000 };
            int scrolled = -1;
            bar.Scroll += (s, e) => scrolled = e.NewValue;
            // A click at y = 200, near the bottom, should move the value to 900–1000. The Scroll
            // event must report that same value.
            bar.Click(200);
            Assert.InRange(bar.Value, 900, 1000);
            Assert.Equal(bar.Value, scrolled);
            // y = 108 is about half of 217, so the value lands near 500.
            bar.Click(108);
            Assert.InRange(bar.Value, 400, 600);
        }

        [Fact]
        public void XLExportWritesEveryColumnOfTheShownRows()
        {
            using (Form form = new Form())
            {
                ClickableTreeListView grid = new ClickableTreeListView();
                form.Controls.Add(grid);
                grid.Columns.Add(new TreeListColumn { Text = "Name" });
                grid.Columns.Add(new TreeListColumn { Text = "Age" });
                foreach (object[] values in new[] { new object[] { "alice", 41 }, new object[] { "bob", 27 } })
                {
                    TreeListRow row = new TreeListRow(grid);
                    row.Cells.Add(new TreeListCell(values[0]));
                    row.Cells.Add(new TreeListCell(values[1]));
                    grid.Rows.Add(row);
                }
                string path = Path.Combine(Path.GetTempPath(), "sysalin-export-test.xls");
                new XLExport { OpenAfterExport = false }.ExportFile(grid, path, "Grid");
                using (FileStream fs = File.OpenRead(path))
                {
                    HSSFWorkbook book = new HSSFWorkbook(fs);
                    var sheet = book.GetSheet("Grid");
                    // Row 0 of the sheet holds the column headers, so the data rows start at row
                    // 1.
                    Assert.Equal("Name", sheet.GetRow(0).GetCell(0).StringCellValue);
                    Assert.Equal("Age", sheet.GetRow(0).GetCell(1).StringCellValue);
                    Assert.Equal("bob", sheet.GetRow(2).GetCell(0).StringCellValue);
                    // The integer 27 is read back as a string cell, so the export writes values as
                    // text.
                    Assert.Equal("27", sheet.GetRow(2).GetCell(1).StringCellValue);
                }
                // The file sits in the temp folder under a fixed name and is deleted after the
                // assertions.
                File.Delete(path);
            }
        }
    }
}
