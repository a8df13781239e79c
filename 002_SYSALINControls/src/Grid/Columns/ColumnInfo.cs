namespace SYSALIN.Controls.Grid.Columns
{
    /// <summary>
    /// This class is used to track the initial and current state of the visisble columns
    /// </summary>
    public class ColumnInfo
    {
        /// <summary>
        /// Pairs a column with a separate visibility flag; nothing here keeps the two in step, so
        /// callers set both.
        /// </summary>
        private SYSALIN.Controls.Grid.Data.TreeListColumn column;
        private bool visible;

        public SYSALIN.Controls.Grid.Data.TreeListColumn Column
        {
            set
            {
                column = value;
            }
            get
            {
                return column;
            }
        }

        public bool Visible
        {
            set
            {
                visible = value;
            }
            get
            {
                return visible;
            }
        }

    }
}
