using System;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Events
{
    /// <summary>
    /// Event argumets for row add, remove etc event
    /// </summary>
    public class RowEventArgs : EventArgs
    {
        /// <summary>
        /// Reference to TreeListRow in question
        /// </summary>
        protected TreeListRow row;

        /// <summary>
        /// Gets or sets the row
        /// </summary>
        public TreeListRow Row
        {
            get
            {
                return this.row;
            }
            set
            {
                this.row = value;
            }
        }

        /// <summary>
        /// Construct the event args for a row add, remove etc
        /// </summary>
        /// <param name="row">TreeListRow of row add, remove etc</param>
        public RowEventArgs(TreeListRow row)
        {
            // The row is stored exactly as given, null included, and handlers can replace it
            // through the Row setter.
            this.row = row;
        }
    }
}
