/*
 * Carries the tab page being closed and a Cancel flag. The page reference is read-only after
 * construction, while any handler can change Cancel.
 */
namespace Draterio.Windows.Forms.v1.EntryLib
{
    using System;
    using System.Windows.Forms;

    public class ELTabPageClosingEventArgs : EventArgs
    {
        protected ELTabPage PClosingTabPage;
        protected bool PCancel;

        public ELTabPageClosingEventArgs(ELTabPage closingTabPage, bool cancel)
        {
            PClosingTabPage = closingTabPage;
            PCancel = cancel;
        }

        public ELTabPage ClosingTabPage
        {
            get { return PClosingTabPage; }
        }

        public bool Cancel
        {
            get { return PCancel; }
            set { PCancel = value; }
        }
    }
}
