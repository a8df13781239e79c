/*
 * Row event arguments whose Cancel flag, once true, cannot be cleared.
 */
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Events
{
    public class RowCancelEventArgs : RowEventArgs
    {
        protected bool cancel;
        public bool Cancel
        {
            get { return cancel; }
            set
            {
                // Example: one handler sets true and a later one sets false; Cancel stays true.
                if (this.cancel) 
                    return;
                this.cancel = value;
            }
        }


        public RowCancelEventArgs(TreeListRow row)
            : base(row)
        {
            this.cancel = false;
        }
    }
}
