using System.Drawing;

namespace SYSALIN.Controls.Grid.Render
{
    /// <summary>
    /// Where the parts of a TreeListView lie in its client area, as of its last layout: the column
    /// headers, the filter row, the row headers and the data rows (from below the filter row to the
    /// summary row, the horizontal scroll bar's strip included).
    /// </summary>
    public class RenderContext
    {
        public Rectangle ColumnHeaders { get; internal set; }
        public Rectangle FilterRow { get; internal set; }
        public Rectangle RowHeaders { get; internal set; }
        public Rectangle Data { get; internal set; }
    }
}
