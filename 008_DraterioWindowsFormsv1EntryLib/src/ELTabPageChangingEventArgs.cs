/*
 * Event data for a tab page change: the page being left, the page being selected, and a Cancel
 * flag. Both pages are fixed at construction. Cancel starts at the value given to the constructor
 * and a handler may overwrite it.
 */
using System;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    public class ELTabPageChangingEventArgs : EventArgs 
    {
        protected ELTabPage PPreviousTabPage;
        protected ELTabPage PTabPage;
        protected bool PCancel;

        public ELTabPageChangingEventArgs(ELTabPage previousTabPage, ELTabPage newTabPage, bool cancel)
        {
            PPreviousTabPage = previousTabPage;
            PTabPage = newTabPage;
            PCancel = cancel;
        }

        public ELTabPage PreviousTabPage
        {
            get
            {
                return PPreviousTabPage;
            }
        }

        
        public ELTabPage TabPage
        {
            get
            {
                return PTabPage;
            }
        }

        public bool Cancel
        {
            get
            {
                return PCancel;
            }
            set
            {
                PCancel = value;
            }
        }
    }
}
