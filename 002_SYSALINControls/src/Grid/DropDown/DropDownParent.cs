/*
 * Subclasses an existing window by its handle and turns two of its messages into events: a
 * minimize request is raised before default processing and a move after it. AssignWindowHandle
 * must be called first, since both checks skip the message while Handle is zero.
 */
using System;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.DropDown
{
    /// <summary>
    /// Represents the parent form, that own the drop down box
    /// </summary>
    public class DropDownParent : NativeWindow
    {
        public event EventHandler WindowMove;
        public event EventHandler WindowMinimize;

	    public DropDownParent()
	    {}

        public void AssignWindowHandle(IntPtr hWnd)
        {
            AssignHandle(hWnd);
        }

        protected override void WndProc(ref Message m)
        {
             if (Handle != IntPtr.Zero)
            {
                switch (m.Msg)
                {
                    // WINDOW MINIMIZE
                    case 0x112:
                        if ((m.WParam.ToInt32() == 0xF020) && (WindowMinimize != null))
                            WindowMinimize(this, EventArgs.Empty);

                        break;
                }

            }
            // The move event is raised only after the default handling has processed the message,
            // so handlers run once the move has been handled.
            base.WndProc(ref m);
    
            if (Handle != IntPtr.Zero)
            {
                switch (m.Msg)
                {
                    // WINDOW MOVE
                    case 0x03:
                        if (WindowMove != null)
                            WindowMove(this, EventArgs.Empty);

                        break;
                }
            }
            
        }
    }
}
