using System;
using System.Collections.Generic;
using SYSALIN.Controls.Grid.Buttons;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Editor;
using SYSALIN.Controls.Grid.Events;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Columns
{
    /// <summary>
    /// Column with container cell
    /// </summary>
    public class TreeListHyperlinkContainerColumn : TreeListColumn
    {
        private EventHandler<HyperlinkEventArgs> LinkClickEvent;

        /// <summary>
        /// Occurs if a the hyperlink is clicked.
        /// </summary>
        public event EventHandler<HyperlinkEventArgs> LinkClick
        {
            add
            {
                EventHandler<HyperlinkEventArgs> current = LinkClickEvent, previous;
                do
                {
                    // Combine delegates, save refernece befor combined do an interlocked compare
                    // if not changed we are done.
                    previous = current;
                    EventHandler<HyperlinkEventArgs> combined = (EventHandler<HyperlinkEventArgs>)Delegate.Combine(previous, value);
                    current = System.Threading.Interlocked.CompareExchange(ref LinkClickEvent, combined, previous);
                } while (current != previous);
            }
            remove
            {
                EventHandler<HyperlinkEventArgs> current = LinkClickEvent, previous;
                do
                {
                    previous = current;
                    EventHandler<HyperlinkEventArgs> removed = (EventHandler<HyperlinkEventArgs>)Delegate.Remove(previous, value);
                    current = System.Threading.Interlocked.CompareExchange(ref LinkClickEvent, removed, previous);
                } while (current != previous);
            }
        }

        /// <summary>
        /// Notify subscribers that a hyperlink was clicked
        /// </summary>
        /// <param name="link">Link details</param>
        public void OnLinkClick(HyperlinkDescription link)
        {
            if (LinkClickEvent != null)
            {
                LinkClickEvent(this, new HyperlinkEventArgs(link));
            }
        }

        public override TreeListCell CreateTreeListCell()
        {
            return new Cells.HyperlinkContainerCell();
        }
    }
}
