/*
 * Carries the HyperlinkDescription of a clicked link to event handlers; the link is set once in
 * the constructor and read through Link.
 */
using System;
using SYSALIN.Controls.Grid.Buttons;

namespace SYSALIN.Controls.Grid.Events
{
    /// <summary>
    /// Event data for a clicked hyperlink.
    /// </summary>
    public class HyperlinkEventArgs : EventArgs
    {
        public HyperlinkEventArgs(HyperlinkDescription link)
        {
            this.link = link;
        }

        private HyperlinkDescription link;
        public HyperlinkDescription Link
        {
            get
            {
                return this.link;
            }
        }
    }
}
