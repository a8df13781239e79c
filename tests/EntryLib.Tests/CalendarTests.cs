/*
 * Checks that ELCalendar places each date in the right column when FirstDayOfWeek is Monday, by
 * clicking a computed cell and reading back the chosen date. Descendant finds the inner day grid
 * by its runtime type name. Reflection then reads that grid's ColumnWidth and RowHeight, so the
 * click lands in the middle of a cell instead of at fixed pixels.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.EntryLib;
using Xunit;

namespace EntryLib.Tests
{
    public class CalendarTests
    {
        /// <summary>
        /// Searches depth first: each child is tested before its own children, so the first match
        /// in that order wins. Returns null when no control below parent has that type name.
        /// </summary>
        static Control Descendant(Control parent, string typeName)
        {
            foreach (Control child in parent.Controls)
            {
                if (child.GetType().Name == typeName)
                    return child;
                Control found = Descendant(child, typeName);
                if (found != null)
                    return found;
            }
            return null;
        }

        [Fact]
        public void DaysSitUnderTheirHeadersWhenTheWeekStartsOnMonday()
        {
            using (Form form = new Form())
            {
                ELCalendar calendar = new ELCalendar();
                calendar.SetBounds(10, 10, 220, 200);
                calendar.FirstDayOfWeek = Day.Monday;
                calendar.Value = new DateTime(2024, 9, 10);
                form.Controls.Add(calendar);
                form.Show();
                // Showing and refreshing the form gives the calendar a window and a painted layout
                // before the grid's cell sizes are read below.
                form.Refresh();

                // 1 September 2024 is a Sunday: the last column of the first row.
                Control days = Descendant(calendar, "MatrixViewer");
                // GetProperty returns null when the grid has no ColumnWidth property, so the test
                // would fail here with a NullReferenceException.
                int columnWidth = (int)days.GetType().GetProperty("ColumnWidth").GetValue(days, null);
                int rowHeight = (int)days.GetType().GetProperty("RowHeight").GetValue(days, null);
                // Column 6 is the seventh and last column, and the click aims at its centre. For
                // example, with ColumnWidth 30 the click is at x = 6*30 + 15 = 195, and y is half
                // a row down into the first row.
                Input.Click(days, new Point(6 * columnWidth + columnWidth / 2, rowHeight / 2));
                Assert.Equal(new DateTime(2024, 9, 1), calendar.Value);
            }
        }
    }
}
