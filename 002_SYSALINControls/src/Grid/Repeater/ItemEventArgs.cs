using System;

namespace SYSALIN.Controls.Grid.Repeater
{
    /// <summary>
    /// Represents an extended arguments for item and repeater items.
    /// </summary>
    public class ItemEventArgs : EventArgs
    {

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="item">RepeaterItem</param>
        public ItemEventArgs(RepeaterItem item)
        {
            // The item is stored as given, including null.
            this.item = item;
        }

        /// <summary>
        /// Gets item.
        /// </summary>
        public RepeaterItem Item
        {
            get
            {
                return item;
            }
        }
        private RepeaterItem item;
    }

}
