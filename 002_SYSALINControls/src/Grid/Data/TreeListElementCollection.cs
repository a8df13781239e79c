using System;
using System.Collections.Generic;

namespace SYSALIN.Controls.Grid.Data
{
    /// <summary>
    /// Represent a collection of TreeElement object.
    /// </summary>
    public class TreeListElementCollection : System.Collections.CollectionBase
    {
        private TreeListView treeListView;

        /// <summary>
        /// Constructor for TreeListElementCollection class.
        /// </summary>
        /// <param name="treeListView">Grid that the collection belongs to.</param>
        public TreeListElementCollection(TreeListView treeListView)
        {
            this.treeListView = treeListView;
        }

        /// <summary>
        /// Add an element to the collection.
        /// </summary>
        /// <param name="element">Element to be added.</param>
        /// <returns>Zero-based index of the inserted element in the collection.</returns>
        public int Add(TreeListElement element)
        {
            int newIndex = Count;
            // The element joins this collection's grid before it is inserted; the returned index
            // equals its new position.
            element.TreeListView = treeListView;
            Insert(newIndex, element);
            return newIndex;
        }

        /// <summary>
        /// Insert an element at a given index.
        /// </summary>
        /// <param name="index">Zero-based index of element to be inserted.</param>
        /// <param name="element">Element to be inserted.</param>
        private void Insert(int index, TreeListElement element)
        {
            if (element == null)
            {
                throw new ArgumentNullException("insert element in TreeListElementCollection");
            }
            List.Insert(index, element);
        }

        /// <summary>
        /// Remove an element from the collection.
        /// </summary>
        /// <param name="element">Element to be removed.</param>
        public void Remove(TreeListElement element)
        {
            // Removing through InnerList bypasses the CollectionBase hooks, and an element not in
            // the list is ignored without an error.
            this.InnerList.Remove (element);
        }

        /// <summary>
        /// Reverse the order in the collection.
        /// </summary>
        public void Reverse()
        {
            // Reverses in place, so existing indexes refer to different elements afterwards.
            InnerList.Reverse();
        }

        /// <summary>
        /// Indexer for the collection.
        /// </summary>
        public TreeListElement this[int index]
        {
            get
            {
                // Unlike the row collection's indexer, an out-of-range index throws
                // ArgumentOutOfRangeException instead of returning null.
                return (TreeListElement)(List[index]);
            }
        }

        /// <summary>
        /// Clear and unselect all items in the collection 
        /// </summary>
        public void ClearAndRemoveSelection()
        {
            // Each element is deselected before the list is emptied, so no removed element remains
            // selected.
            foreach(TreeListElement tle in this.List)
            {
                tle.SetSelection(false);
            }
            // remove items from internal list
            this.Clear();
        }
    }
}
