/*
 * Event data carrying an EditorController. The constructor rejects null, so Controller is never
 * null on any instance.
 */
using System;
using SYSALIN.Controls.Grid.Editor;

namespace SYSALIN.Controls.Grid.Events
{
    public class EditorEventArgs : EventArgs
    {
        private EditorController controller;

        public EditorEventArgs(EditorController controller)
        {
            // Null raises ArgumentException, not ArgumentNullException.
            if (controller == null)
            {
                throw new ArgumentException("EditorController param is not allowed to be null");
            }
            this.controller = controller;
        }

        public EditorController Controller
        {
            get
            {
                return controller;
            }
        }
    }
}
