/*
 * Event data for tree list events that names the view and, optionally, the element involved. The
 * view is required at construction, while the element falls back to the view's ActiveElement
 * whenever none is stored. The cancel variant adds a Cancel flag that starts false and that a
 * handler can set.
 */
using System;

namespace SYSALIN.Controls.Grid.Events
{
    public class TreeListElementEventArgs : EventArgs
    {
        private TreeListView treeListView;
        private Grid.Data.TreeListElement relatedElement;


        public TreeListView TreeListView
        {
            get { return treeListView; }
        }

        public Grid.Data.TreeListElement RelatedElement
        {
            get 
            {
                // The fallback is read on each get, so it gives the element that is active when it
                // is read, not when the event data was created.
                if (relatedElement == null)
                {
                    return treeListView.ActiveElement;
                }
                else
                {
                    return relatedElement;
                }
                
            }
            set
            {
                relatedElement = value;
            }
        }

        public TreeListElementEventArgs(TreeListView treeListView)
        {
            if (treeListView == null)
            {
                throw new ArgumentException("Treelistview param is not allowed to be null");
            }
            this.treeListView = treeListView;
        }

        public TreeListElementEventArgs(TreeListView treeListView, Grid.Data.TreeListElement relatedElement)
            : this(treeListView)
        {
            this.relatedElement = relatedElement;
        }
    }

    public class TreeListElementCancelEventArgs : TreeListElementEventArgs
    {
        private bool cancel;

        public TreeListElementCancelEventArgs(TreeListView treeListView)
            : base(treeListView)
        {
            cancel = false;
        }

        /// <summary>
        /// Handlers set this to true to report cancellation to whoever raised the event.
        /// </summary>
        public bool Cancel
        {
            get { return cancel; }
            set { cancel = value; }
        }
        
    }
}
