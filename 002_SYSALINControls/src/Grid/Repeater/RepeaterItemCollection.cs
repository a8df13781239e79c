using System;
using System.Collections.Generic;

namespace SYSALIN.Controls.Grid.Repeater
{
    /// <summary>
    /// Collection of repeater items
    /// </summary>
    public class RepeaterItemCollection : IEnumerable<RepeaterItem>
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="repeater">Instance of ExRepeater object.</param>
        public RepeaterItemCollection(ExRepeater repeater)
        {
            this.repeater = repeater;
        }

        /// <summary>
        /// Gets enumerator.
        /// </summary>
        /// <returns>Enumerator.</returns>
        public IEnumerator<RepeaterItem> GetEnumerator()
        {
            return items.GetEnumerator();
        }

        /// <summary>
        /// Gets enumerator.
        /// </summary>
        /// <returns>Enumerator.</returns>
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return items.GetEnumerator();
        }
        /// <summary>
        /// Adds item to collection.
        /// </summary>
        /// <param name="item">Repeater item</param>
        public void Add(RepeaterItem item)
        {
            // Links the item to its owning repeater before it is stored; duplicates are not
            // checked, so an item can be added twice.
            item.SetRepeater(repeater);
            items.Add(item);
        }

        /// <summary>
        /// Removes items from collection.
        /// </summary>
        /// <param name="item">Instance of RepeaterItem class.</param>
        public void Remove(RepeaterItem item)
        {
            // Removes only the first occurrence and does nothing if the item is absent.
            items.Remove(item);
        }
        
        /// <summary>
        /// Checks if collection contains the given item.
        /// </summary>
        /// <param name="item">Instance of RepeaterItem class.</param>
        /// <returns>True - this collection does <b>contain</b> the given item. Otherwise False.</returns>
        public bool Contains(RepeaterItem item)
        {
            return items.Contains(item);
        }

        /// <summary>
        /// Gets number of items.
        /// </summary>
        public int Count
        {
            get
            {
                return items.Count;
            }
        }

        #region Private variables
        private ExRepeater                  repeater;
        private List<RepeaterItem>          items = new List<RepeaterItem>();
        #endregion Private variables

        #region Internal methods
        /// <summary>
        /// Clears collection
        /// </summary>
        internal void Clear()
        {
            // Internal so only the owning repeater can empty the collection.
            items.Clear();
        }

        /// <summary>
        /// Clears indicator.
        /// </summary>
        internal void InternalClearSelection()
        {
            // Unselects every item; the repeater's own selection state is not changed here.
            foreach (RepeaterItem item in items)
                item.SetSelection(false);
        }
        #endregion Internal methods
    }

}
