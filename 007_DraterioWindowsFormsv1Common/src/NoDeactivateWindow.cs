using System;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common {
    /// <summary>
    /// Provides window hook for trapping non-client Deactivate messages to
    /// suppress the caption bar graying.
    /// </summary>
    class NoDeactivateWindow : NativeWindow {
        const int WM_NCACTIVATE = 0x0086;

        /// <summary>
        /// Subclasses an existing window so its messages pass through WndProc below.
        /// </summary>
        public NoDeactivateWindow(IntPtr handle) {
            this.AssignHandle(handle);
        }

        public NoDeactivateWindow() {
        }

        protected override void WndProc(ref Message m) {
            
            // Check for messages
            if (m.Msg == WM_NCACTIVATE) {
                // A zero WParam means the non-client area is being drawn inactive; consuming the
                // message keeps the caption looking active.
                if ((int)m.WParam == 0) {
                    // Window is losing activation
                    m.Result = (IntPtr)0; // Don't want default processing
                    return; // Exit now
                }
            }

            // Send to default handler
            base.WndProc(ref m);
        }

    } // End of NoDeactivateWindow
}
