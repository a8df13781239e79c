/*
 * A bordered container that shows a list control filling its area with a vertical scroll bar
 * beside it, and keeps the two in step. Text changes reach the list through the public entry
 * methods, and most of them then call UpdateScroll. UpdateScroll hides the bar when every item
 * fits; otherwise it sizes the bar's range and clamps the list's top row. Scrolling is synced in
 * both directions: the bar's Scroll event sets the list's TopIndex, and the list's TopIndexChanged
 * event moves the bar's Value. The control also records its first size and location so its own
 * scaling always starts from them, and it docks the bar left or right from ScrollBarOnRight and
 * RightToLeft.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    internal class CalculatorDisplay : System.Windows.Forms.ContainerControl
    {
        #region Members & Constructor

        public CalculatorDisplay()
        {
            // The display itself cannot take focus; the scroll and mouse handlers below hand focus
            // to Parent instead.
            this.SetStyle(ControlStyles.Selectable, false);
            // User painting, painting only in WM_PAINT and double buffering go together to draw
            // the border in OnPaint without flicker.
            this.SetStyle(ControlStyles.UserPaint, true);
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.DoubleBuffer, true);
            this.SetStyle(ControlStyles.ContainerControl, true);
            InitializeComponent();

            // The bar's Value is used directly as the list's zero-based top row, so the range
            // starts at 0 and an arrow click moves one row.
            vScrollBar.Minimum = 0;
            vScrollBar.SmallChange = 1;
            // This runs after InitializeComponent because it reads the list control created there;
            // it sets the bar's first visibility.
            UpdateScroll();

            //Hook events
            CalculatorListControl1.TopIndexChangedEvent += new CalculatorListControl.TopIndexChanged(listControl1_TopIndexChangedEvent);
            // The number of rows that fit changes when the list is resized, so the bar's page size
            // and range must be recomputed.
            CalculatorListControl1.VisibleRowCountChangedEvent += new CalculatorListControl.VisibleRowCountChangedEventHandler(CalculatorListControl1_VisibleRowCountChangedEvent);
        }

        #endregion Members & Constructor

        private System.Windows.Forms.VScrollBar vScrollBar;
        private Draterio.Windows.Forms.v1.EntryLib.CalculatorListControl CalculatorListControl1;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code for Scaling support.

        // Used for scaling support.
        private bool MySizeInitialized;
        private int MyWidth0;
        private int MyHeight0;
        private bool MyLocationInitialized;
        private int MyX0;
        private int MyY0;

        /// <summary>
        /// Size and location are computed from the first recorded values, not the current ones, so
        /// scaling twice does not compound: a first width of 150 and dx 1.5 gives 225 each time.
        /// </summary>
        protected override void ScaleCore(float dx, float dy)
        {
            // Own scaling instead of the base class scaling; fonts are not scaled.

            this.Size = new Size((int)(dx * MyWidth0), (int)(dy * MyHeight0));
            this.Location = new Point((int)(dx * MyX0), (int)(dy * MyY0));
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            UpdateScroll();

            // Only the first size change sets the baseline; later changes, including those made by
            // ScaleCore, leave it alone.
            if (!MySizeInitialized) {
                MyWidth0 = this.Width;
                MyHeight0 = this.Height;
                MySizeInitialized = true;
            }
        }

        protected override void OnLocationChanged(EventArgs e)
        {
            base.OnLocationChanged(e);
            // Like the size baseline, only the first location is recorded.
            if (!MyLocationInitialized) {
                MyX0 = this.Left;
                MyY0 = this.Top;
                MyLocationInitialized = true;
            }
        }

        #endregion Code for Scaling support.


        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.CalculatorListControl1 = new Draterio.Windows.Forms.v1.EntryLib.CalculatorListControl();
            this.vScrollBar = new System.Windows.Forms.VScrollBar();
            this.SuspendLayout();
            // 
            // CalculatorListControl1
            // 
            this.CalculatorListControl1.BackColor = System.Drawing.SystemColors.Window;
            this.CalculatorListControl1.Dock = DockStyle.Fill;
            this.CalculatorListControl1.Location = new System.Drawing.Point(18, 1);
            this.CalculatorListControl1.Name = "CalculatorListControl1";
            this.CalculatorListControl1.Size = new System.Drawing.Size(131, 148);
            this.CalculatorListControl1.TabIndex = 1;
            this.CalculatorListControl1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.listControl1_MouseDown);
            // 
            // vScrollBar
            // 
            this.vScrollBar.Dock = System.Windows.Forms.DockStyle.Right;
            this.vScrollBar.Location = new System.Drawing.Point(1, 1);
            this.vScrollBar.Name = "vScrollBar";
            this.vScrollBar.Size = new System.Drawing.Size(17, 148);
            this.vScrollBar.TabIndex = 0;
            this.vScrollBar.Visible = false;
            this.vScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this.vScrollBar_Scroll);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
            this.CalculatorListControl1,
            this.vScrollBar});
            this.DockPadding.All = 1;
            this.Name = "CalculatorDisplay";
            this.ResumeLayout(false);
        }
        #endregion Component Designer generated code

        /// <summary>
        /// The setter calls OnRightToLeftChanged so the bar is re-docked at once rather than at the
        /// next direction change.
        /// </summary>
        public bool ScrollBarOnRight
        {
            get { return PScrollBarOnRight; }
            set {
                PScrollBarOnRight = value;
                this.OnRightToLeftChanged(new EventArgs());
            }
        }
        bool PScrollBarOnRight = true;

        private void vScrollBar_Scroll(object sender, ScrollEventArgs e)
        {
            // NewValue is the row that should be at the top of the list.
            CalculatorListControl1.TopIndex = e.NewValue;

            // Focus goes back to the parent because this control is not selectable; Parent must be
            // set when the bar is scrolled.
            if (!this.Parent.Focused)
                this.Parent.Select();
        }

        #region CalculatorListControl1 Code

        private void listControl1_TopIndexChangedEvent(int top)
        {
            try {
                // Setting Value outside Minimum..Maximum throws; the exception is swallowed, so
                // the bar keeps its old position when its range is stale.
                vScrollBar.Value = top;
            }
            catch { }
        }

        private void listControl1_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            //Select the parent
            if (!this.Parent.Focused)
                this.Parent.Select();
        }
        #endregion CalculatorListControl1 Code

        #region 2ndEntry Methods
        public void Append(string s)
        {
            // The new text may add an item, so the bar range is refreshed afterwards.
            CalculatorListControl1.Append(s);
            UpdateScroll();
        }

        public void UpdateString(string s)
        {
            CalculatorListControl1.UpdateString(s);
            // The range is updated before ScrollToBottom, so the TopIndexChanged that scrolling
            // raises finds a bar whose Maximum already covers the new bottom row.
            UpdateScroll();
            CalculatorListControl1.ScrollToBottom();
        }

        public void AddLine()
        {
            // No UpdateScroll here; the bar is next brought up to date by Append, UpdateString,
            // Clear or a change in the visible row count.
            CalculatorListControl1.AddLine();
        }

        public void Clear()
        {
            CalculatorListControl1.Clear();
            UpdateScroll();
        }

        /// <summary>
        /// Moves the top row up by times rows; a negative count moves it down. The result is
        /// clamped to 0..ItemCount-VisibleRowCount. For example, 20 items, 5 visible, top 3 and times -20
        /// gives 15. If every item fits, top is 0.
        /// </summary>
        public void DoScrollTo(int times)
        {
            int newpos = CalculatorListControl1.TopIndex - times;
            // When ItemCount minus VisibleRowCount is zero or less, every item fits, so the top
            // row is forced to 0 whatever times is.
            if (newpos < 0 || CalculatorListControl1.ItemCount - CalculatorListControl1.VisibleRowCount <= 0)
            {
                newpos = 0;
            }
            else if (newpos > CalculatorListControl1.ItemCount - CalculatorListControl1.VisibleRowCount)
            {
                newpos = CalculatorListControl1.ItemCount - CalculatorListControl1.VisibleRowCount;
            }
            CalculatorListControl1.TopIndex = newpos;
        }

        private void UpdateScroll()
        {
            // VisibleRowCount is the number of rows that fit. When every item fits, the bar is hidden
            // and its range is left as it was.
            if (CalculatorListControl1.ItemCount <= CalculatorListControl1.VisibleRowCount)
            {
                vScrollBar.Visible = false;
                if (CalculatorListControl1.TopIndex != 0)
                    CalculatorListControl1.TopIndex = 0;
                return;
            }
            vScrollBar.Visible = true;
            // Maximum is the last item index and LargeChange is the page size, so the largest
            // reachable Value is ItemCount-VisibleRowCount. For example, 20 items with 5 visible gives
            // Maximum 19, LargeChange 5 and top values 0..15.
            vScrollBar.Maximum = CalculatorListControl1.ItemCount - 1;
            vScrollBar.LargeChange = CalculatorListControl1.VisibleRowCount;
            // The top row is pulled back when items were removed or more rows became visible. For
            // example, 20 items, top 15 and visible rows growing from 5 to 8 gives a limit of 12,
            // so top becomes 12.
            if (CalculatorListControl1.TopIndex > CalculatorListControl1.ItemCount
            - CalculatorListControl1.VisibleRowCount)
            {
                int max = CalculatorListControl1.ItemCount
                - CalculatorListControl1.VisibleRowCount;
                CalculatorListControl1.TopIndex = max > 0 ? max : 0;
            }
        }

        private void CalculatorListControl1_VisibleRowCountChangedEvent()
        {
            // A resize of the list changes how many rows fit, which can show, hide or resize the
            // bar.
            UpdateScroll();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // The border is one pixel inside the edges because DrawRectangle also fills the right
            // and bottom edge pixel. DockPadding 1 keeps the children clear of it.
            e.Graphics.DrawRectangle(SystemPens.ControlText,
                0, 0, Width - 1, Height - 1);
        }

        #endregion 2ndEntry Methods

        #region Overrides

        /// <summary>
        /// ScrollBarOnRight names the side for left-to-right layout; when RightToLeft is Yes, the
        /// side is mirrored. So true with RightToLeft Yes docks the bar Left, and false with
        /// RightToLeft Yes docks it Right.
        /// </summary>
        protected override void OnRightToLeftChanged(EventArgs e)
        {
            if (PScrollBarOnRight)
            {
                if (RightToLeft == RightToLeft.Yes)
                {
                    vScrollBar.Dock = DockStyle.Left;
                }
                else
                {
                    vScrollBar.Dock = DockStyle.Right;
                }
            }
            else
            {
                if (RightToLeft == RightToLeft.Yes)
                {
                    vScrollBar.Dock = DockStyle.Right;
                }
                else
                {
                    vScrollBar.Dock = DockStyle.Left;
                }
            }
        }

        /// <summary>
        /// Every message is passed to the base unchanged.
        /// </summary>
        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
        }

        #endregion Overrides

        #region For auto-pole preventing
        private const int WM_MOUSEACTIVATE = 0x0021;
        private const int MA_NOACTIVATE = 3;
        #endregion For auto-pole preventing
    }
}
