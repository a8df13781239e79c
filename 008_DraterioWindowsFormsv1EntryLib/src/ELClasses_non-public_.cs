/*
 * Provides internal helper types for the entry library. MatrixCell holds the position, text,
 * value, font, brush and paint state of one cell. CellMouseEventArgs pairs a cell with mouse
 * arguments. CalculatorListControl is an owner-drawn list of right-aligned text rows, each stored
 * as an Item, that draws a rule under flagged rows. Append adds a row and scrolls to the bottom,
 * UpdateString and AddLine change the last row, and Clear resets to a single "0" row.
 */
using System;
using System.Collections;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    #region MatrixCell
    /// <summary>
    /// The grid coordinates start at -1 until set, and the brush starts as Brushes.Gray. Painted,
    /// Bold and ActiveDay are flags the caller sets; this class does not set them itself.
    /// </summary>
    internal class MatrixCell
    {
        int x = -1;
        int y = -1;
        Font font;
        Brush brush;
        MatrixViewer.CellPaintState state;
        string caption;
        object val;
        bool painted;
        bool isBold;
        bool PActiveDay;
        public MatrixCell(int x, int y, string caption, object val, Font font, MatrixViewer.CellPaintState state)
        {
            this.x = x;
            this.y = y;
            this.state = state;
            this.caption = caption;
            this.val = val;
            // Copying the font gives the cell its own Font, so the Bold setter and the Font setter
            // replace this copy and never change the caller's font object.
            this.font = new Font(font, font.Style);
            this.brush = Brushes.Gray;
        }
        /// <summary>
        /// This overload takes the font before the value and always ends in the Normal state.
        /// </summary>
        public MatrixCell(int x, int y, string caption, Font font, object val)
        {
            this.x = x;
            this.y = y;
            this.state = state;
            this.caption = caption;
            this.val = val;
            this.font = new Font(font, font.Style);
            this.brush = Brushes.Gray;
            this.state = MatrixViewer.CellPaintState.Normal;
        }

        public bool Painted
        {
            get { return painted; }
            set { painted = value; }
        }

        public bool Bold
        {
            get { return isBold; }
            set
            {
                isBold = value;
                if (value)
                {
                    // Turning Bold on adds to the existing style, while turning it off resets to
                    // Regular. For example, an Italic cell becomes Bold|Italic, then plain
                    // Regular, and loses its italic.
                    font = new Font(font, font.Style | FontStyle.Bold);
                }
                else
                {
                    font = new Font(font, FontStyle.Regular);
                }
            }
        }

        /// <summary>
        /// State and PaintState read and write the same field.
        /// </summary>
        public MatrixViewer.CellPaintState State
        {
            get { return state; }
            set { state = value; }
        }

        public int X
        {
            get { return x; }
            set { x = value; }
        }
        public int Y
        {
            get { return y; }
            set { y = value; }
        }
        public MatrixViewer.CellPaintState PaintState
        {
            get
            {
                return state;
            }
            set
            {
                state = value;
            }
        }
        public object Value
        {
            get
            {
                return val;
            }
            set
            {
                val = value;
            }
        }

        public string Caption
        {
            get
            {
                return caption;
            }
            set
            {
                caption = value;
            }
        }
        public Font Font
        {
            get
            {
                return font;
            }
            set
            {
                // The setter stores a copy of the given font; a null value throws
                // NullReferenceException when its Style is read.
                font = new Font(value, value.Style);
            }
        }
        public Brush Brush
        {
            get
            {
                return brush;
            }
            set
            {
                brush = value;
            }
        }
        public bool ActiveDay
        {
            get
            {
                return PActiveDay;
            }
            set
            {
                PActiveDay = value;
            }
        }
    }
    #endregion

    #region CellMouseEventArgs
    internal class CellMouseEventArgs : EventArgs
    {
        MatrixCell cell;
        MouseEventArgs e;
        public CellMouseEventArgs(MatrixCell cell, MouseEventArgs e)
        {
            this.cell = cell;
            this.e = e;
        }
    }
    #endregion

    #region CalculatorListControl
    /// <summary>
    /// Rows are drawn from TopIndex downward, one ItemHeight apart. The control raises
    /// TopIndexChangedEvent when scrolling moves the top row and VisibleRowCountChangedEvent on
    /// every resize.
    /// </summary>
    internal class CalculatorListControl : Control
    {
        protected ArrayList MyItems;
        protected int MyStartIndex;
        /// <summary>
        /// This is the raw text height. ItemHeight adds 5 pixels, so the default gives rows 15
        /// pixels tall until the font changes.
        /// </summary>
        protected int MyItemHeight = 10;
        public delegate void TopIndexChanged(int top);
        internal event TopIndexChanged TopIndexChangedEvent;
        public delegate void VisibleRowCountChangedEventHandler();
        public event VisibleRowCountChangedEventHandler VisibleRowCountChangedEvent;
        public CalculatorListControl()
        {
            // Because the control is not selectable, a click does not take focus here; OnMouseDown
            // hands focus to the grandparent instead.
            SetStyle(ControlStyles.Selectable, false);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            MyItems = new ArrayList();
            // UpdateString and AddLine index the last row, so the list must never be empty. The
            // constructor and Clear both seed it with one row.
            MyItems.Add(new Item("0"));
            MyItemHeight = 10;
            MyStartIndex = 0;
        }
        /// <summary>
        /// One row more than VisibleRowCount is drawn, so a partly visible bottom row still
        /// appears. maxwidth keeps the widest text since the last rule. A flagged row also counts
        /// the row below it, and the rule under it spans that width.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            StringFormat format = new StringFormat(StringFormatFlags.LineLimit);
            format.Alignment = StringAlignment.Far;
            if (this.RightToLeft == RightToLeft.Yes)
            {
                format.FormatFlags = format.FormatFlags | StringFormatFlags.DirectionRightToLeft;
            }
            format.LineAlignment = StringAlignment.Center;
            int maxwidth = 0;

            for (int i = 0; i < VisibleRowCount + 1 && i + MyStartIndex < ItemCount; i++)
            {
                maxwidth = Math.Max(maxwidth, (int)e.Graphics.MeasureString(ItemValue(i + MyStartIndex).s, Font, Width, format).Width);
                e.Graphics.DrawString(ItemValue(i + MyStartIndex).s, Font, new SolidBrush(ForeColor), new Rectangle(0, i * ItemHeight, Width - 3, ItemHeight), format);
                if (ItemValue(i + MyStartIndex).line)
                {
                    if (i + MyStartIndex + 1 < ItemCount)
                    {
                        maxwidth = Math.Max(maxwidth, (int)e.Graphics.MeasureString(ItemValue(i + MyStartIndex + 1).s, Font, Width, format).Width);
                    }
                    if (this.RightToLeft == RightToLeft.Yes)
                    {
                        // In right-to-left layout the rule starts at x 2 and runs to the measured
                        // width.
                        e.Graphics.DrawLine(SystemPens.ControlDarkDark, 2, (i + 1) * ItemHeight, maxwidth, (i + 1) * ItemHeight);
                    }
                    else
                    {
                        // A rule ends 5 pixels from the right edge. With Width 100 and a widest
                        // text of 60, the rule runs from x 35 to x 95.
                        e.Graphics.DrawLine(SystemPens.ControlDarkDark, Width - 5 - maxwidth, (i + 1) * ItemHeight, Width - 5, (i + 1) * ItemHeight);
                    }
                    maxwidth = 0;
                }
            }
        }
        protected override void OnFontChanged(EventArgs e)
        {
            // The row height is the height of "M" rounded up, so 13.8 becomes 14 and ItemHeight
            // becomes 19.
            MyItemHeight = (int)Math.Ceiling(CreateGraphics().MeasureString("M", Font).Height);
        }

        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
        } //WndProc
        const int MA_NOACTIVATEANDEAT = 4;
        const int WM_MOUSEACTIVATE = 33;
        protected virtual void OnTopIndexChanged(int startIndex)
        {
            if (TopIndexChangedEvent != null)
            {
                TopIndexChangedEvent(startIndex);
            }
        }
        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            // Resizing can change how many rows fit, so listeners are told on every size change,
            // whether or not the count actually changed.
            this.OnVisibleRowCountChangedEvent();
        }
        protected virtual void OnVisibleRowCountChangedEvent()
        {
            if (VisibleRowCountChangedEvent != null)
                VisibleRowCountChangedEvent();
        }
        public int ItemHeight
        {
            get
            {
                return MyItemHeight + 5;
            }
        }
        public int ItemCount
        {
            get
            {
                return MyItems.Count;
            }
        }
        internal int TopIndex
        {
            get
            {
                return MyStartIndex;
            }
            set
            {
                // Setting the same value does nothing. A new value repaints and raises
                // TopIndexChangedEvent.
                if (value != MyStartIndex)
                {
                    MyStartIndex = value;
                    Invalidate();
                    this.TopIndexChangedEvent(MyStartIndex);
                }
            }
        }
        internal int VisibleRowCount
        {
            get
            {
                // Only whole rows count: a height of 50 with an ItemHeight of 15 gives 3.
                return (ClientRectangle.Height / ItemHeight);
            }
        }

        public void ScrollToBottom()
        {
            // The view scrolls only when items run past the bottom. It then sets the top so the
            // last VisibleRowCount items fill the view.
            if (MyStartIndex + VisibleRowCount < ItemCount)
            {
                // For example, 10 items with 3 visible and a start of 0 satisfy 0+3<10, so the top
                // becomes 7 and rows 7 to 9 show.
                MyStartIndex = ItemCount - VisibleRowCount;
            }
            else
            {
                return;
            }
            OnTopIndexChanged(MyStartIndex);
            Invalidate();
        }

        public void Append(string s)
        {
            MyItems.Add(new Item(s));
            ScrollToBottom();
            // Refresh repaints at once rather than waiting for the queued invalidation.
            Refresh();
        }

        /// <summary>
        /// This replaces the text of the last row only.
        /// </summary>
        public void UpdateString(string s)
        {
            ((Item)MyItems[MyItems.Count-1]).s = s;
            Refresh();
        }
        /// <summary>
        /// The flag makes OnPaint draw a rule beneath the last row.
        /// </summary>
        public void AddLine()
        {
            ((Item)MyItems[MyItems.Count-1]).line = true;
            Refresh();
        }

        public void Clear()
        {
            // A fresh list holding one "0" row replaces the old one. Clear always raises the
            // top-index event with 0, even when the top was already 0.
            MyItems = new ArrayList();
            MyItems.Add(new Item("0"));
            MyStartIndex = 0;
            OnTopIndexChanged(0);
            Refresh();
        }

        private Item ItemValue(int index)
        {
            return ((Item)MyItems[index]);
        }

        private void InitializeComponent()
        {
            this.Name = "CalculatorListControl";
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);

            // This requires both Parent and Parent.Parent to be non-null; a click otherwise throws
            // NullReferenceException.
            if(!Parent.Parent.Focused)
                Parent.Parent.Select();
        }
    }
    #endregion

    #region Item
    /// <summary>
    /// s is the displayed text, and line asks OnPaint to draw a rule under this row.
    /// </summary>
    internal class Item
    {
        public string s;
        public bool line;
        public Item(string s)
        {
            this.s = s;
        }
    }
    #endregion
}
