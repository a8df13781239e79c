using System;
using System.Collections.Generic;
using System.Drawing;
using SYSALIN.Controls.Grid.Buttons;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Editor;
using SYSALIN.Controls.Grid.Events;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Columns
{
    public class TreeListHyperlinkColumn : TreeListColumn
    {
        private EventHandler<CellEventArgs> CellClickEvent;

        private EnLinkUnderline linkUnderline = EnLinkUnderline.OnHover;
        private Color colorLink = Color.Blue;
        private Color colorLinkHover = Color.Blue;

        public TreeListHyperlinkColumn()        {            
        }

        /// <summary>
        /// Forcing cells of this colum to value type
        /// </summary>
        public override Type DataType
        {
            get
            {
                return typeof(String);
            }
        }

        /// <summary>
        /// Occurs if a the cell was clicked.
        /// </summary>
        public event EventHandler<CellEventArgs> CellClick
        {
            add
            {
                EventHandler<CellEventArgs> current = CellClickEvent, previous;
                do
                {
                    // Combine delegates, save refernece befor combined do an interlocked compare
                    // if not changed we are done.
                    previous = current;
                    EventHandler<CellEventArgs> combined = (EventHandler<CellEventArgs>)Delegate.Combine(previous, value);
                    current = System.Threading.Interlocked.CompareExchange(ref CellClickEvent, combined, previous);
                } while (current != previous);
            }
            remove
            {
                EventHandler<CellEventArgs> current = CellClickEvent, previous;
                do
                {
                    previous = current;
                    EventHandler<CellEventArgs> removed = (EventHandler<CellEventArgs>)Delegate.Remove(previous, value);
                    current = System.Threading.Interlocked.CompareExchange(ref CellClickEvent, removed, previous);
                } while (current != previous);
            }
        }

        /// <summary>
        /// Notify subscribers that a cell was clicked
        /// </summary>
        public void OnCellClick(TreeListCell cell)
        {
            if (CellClickEvent != null)
            {
                CellEventArgs args = new CellEventArgs(cell);
                CellClickEvent(this, args);
            }
        }

        /// <summary>
        /// Hyperlink style
        /// </summary>
        public EnLinkUnderline LinkUnderline
        {
            get
            {
                return linkUnderline;
            }
            set
            {
                linkUnderline = value;
            }
        }

        /// <summary>
        /// Color for link
        /// </summary>
        public Color LinkColor
        {
            get
            {
                return colorLink;
            }
            set
            {
                colorLink = value;
            }
        }
        
        /// <summary>
        /// Color for hoverlink
        /// </summary>
        public Color LinkColorHover
        {
            get
            {
                return colorLinkHover;
            }
            set
            {
                colorLinkHover = value;
            }
        }

        /// <summary>
        /// Create TreeListCell for this column. Will be used.
        /// </summary>
        /// <returns></returns>
        public override TreeListCell CreateTreeListCell()
        {
            return new Cells.HyperlinkCell();
       }
    }
}
