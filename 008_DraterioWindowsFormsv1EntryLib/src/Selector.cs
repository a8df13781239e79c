/*
 * A borderless, topmost popup form that lists strings one per row, highlights the row under the
 * mouse and reports the chosen index on mouse release. It then hides itself. Its height is rows
 * times item height plus 2, leaving room for a one-pixel frame. ShowNA shows it without taking
 * focus and captures the mouse, so moves above or below the form still arrive. While the first or
 * last row is highlighted with the pointer outside, a timer raises UpEvent or DownEvent
 * repeatedly. The repeat gets faster as the pointer moves farther away, and the caller can push
 * shifted values back with UpDateValues.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    internal class Selector : Form
    {
        public delegate void SelectedIndexEvent(int Index);
        public event SelectedIndexEvent SelectedIndex;

        private const int SW_SHOWNA = 8;

        /// <summary>
        /// Base repeat interval in milliseconds, divided down as the pointer moves farther outside
        /// the form.
        /// </summary>
        private const int WAIT = 250;

        private int lItemHeight;
        private string[] lValues;
        /// <summary>
        /// -1 means no row is highlighted.
        /// </summary>
        private int lIndex = -1;

        private Timer lTimer = new Timer();

        private StringFormat lStringFormat;

        public Selector()
            : base()
        {
            this.InitializeComponent();
            lStringFormat = new StringFormat();
            lStringFormat.LineAlignment = StringAlignment.Center;
            lStringFormat.Alignment = StringAlignment.Center;
            lItemHeight = Font.Height;
            lValues = new string[0];
            this.MouseLeave += new EventHandler(Selector_MouseLeave);
            lTimer.Tick += new EventHandler(lTimer_Tick);
            lTimer.Interval = WAIT;
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);
        }

        public Selector(string[] Values)
            : this()
        {
            this.SetValues(Values);
        }

        private void InitializeComponent()
        {
            AutoScale = false;
            AutoScaleBaseSize = new Size(5, 13);
            BackColor = SystemColors.Window;
            ClientSize = new Size(104, 256);
            ControlBox = false;
            FormBorderStyle = FormBorderStyle.None;
            MaximizeBox = false;
            MinimizeBox = false;
            MinimumSize = new Size(40, 0);
            Name = "Selector";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            Text = "Selector";
            TopMost = true;
        }

        /// <summary>
        /// SetValues(string[] Values)
        /// </summary>
        public void SetValues(string[] Values)
        {
            lValues = Values;
            // Example: with an item height of 13 and 5 values, the form becomes 13 * 5 + 2 = 67
            // pixels tall.
            Height = lItemHeight * lValues.Length + 2;
        }

        /// <summary>
        /// UpDateValues(string[] Values)
        /// </summary>
        public void UpDateValues(string[] Values)
        {
            // Repaints without resizing, so the height stays as it was for the earlier array
            // length.
            lValues = Values;
            Refresh();
        }

        /// <summary>
        /// ItemHeight
        /// </summary>
        public int ItemHeight { get { return lItemHeight; } set { lItemHeight = value; Height = lItemHeight * lValues.Length + 2; } }


        /// <summary>
        /// Item(int index)
        /// </summary>
        public string Item(int index)
        {
            return lValues[index];
        }

        private int MyMousePositionY;

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (lValues == null) { return; }
            Brush lBrush = new SolidBrush(ForeColor);
            e.Graphics.DrawRectangle(SystemPens.ControlText, new Rectangle(0, 0, Width - 1, Height - 1));
            for (int i = 0; i < lValues.Length; i++)
            {
                if (i == lIndex)
                {
                    // Row i occupies the band starting at y = 1 + ItemHeight * i, inside the
                    // one-pixel frame.
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, new RectangleF(1, 1 + lItemHeight * lIndex, Width - 2, lItemHeight));
                    e.Graphics.DrawString(lValues[lIndex], Font, SystemBrushes.HighlightText, new RectangleF(1, 1 + lItemHeight * lIndex, Width - 2, lItemHeight), lStringFormat);
                }
                else
                {
                    e.Graphics.DrawString(lValues[i], Font, lBrush, new RectangleF(1, 1 + lItemHeight * i, Width - 2, lItemHeight), lStringFormat);
                }
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            MyMousePositionY = e.Y;
            int row;
            // Example: with an item height of 13, e.Y = 30 gives (30 - 2) / 13 = 2. Positions
            // above the form give 0 or a negative row, which is clamped to 0 next.
            if (e.Y == 2) { row = 0; } else { row = (e.Y - 2) / lItemHeight; }
            if (row >= lValues.Length) { row = lValues.Length - 1; } else if (row < 0) { row = 0; }
            // The pointer can be outside the form only while the mouse is captured. Scrolling
            // starts then, and the tick is called at once so the first step does not wait.
            if (e.Y < 0 || e.Y > Height)
            {
                if (!lTimer.Enabled)
                {
                    // Example: Font.Height 13 gives a step of 6, so at e.Y = -20 the interval is
                    // 250 / (20 / 6 + 1) = 250 / 4 = 62 ms.
                    if (e.Y < 0)
                    { lTimer.Interval = Math.Max(1, WAIT / ((-MyMousePositionY / (Font.Height / 2)) + 1)); }
                    else
                    { lTimer.Interval = Math.Max(1, WAIT / (((MyMousePositionY - Height) / (Font.Height / 2)) + 1)); }
                    lTimer_Tick(this, new EventArgs());
                }
            }
            else
            {
                // Moving back over the form ends the repeated scrolling.
                if (lTimer.Enabled) { lTimer.Stop(); }
            }
            if (lIndex != row)
            {
                ClearSelected();
                lIndex = row;
                // Redraws only the old and new rows directly instead of invalidating the whole
                // form.
                Graphics lGraphics = this.CreateGraphics();

                lGraphics.FillRectangle(SystemBrushes.Highlight, new RectangleF(1, 1 + lItemHeight * lIndex, Width - 2, lItemHeight));
                lGraphics.DrawString(lValues[lIndex], Font, SystemBrushes.HighlightText, new RectangleF(1, 1 + lItemHeight * lIndex, Width - 2, lItemHeight), lStringFormat);
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            // The base call raises MouseLeave, whose handler resets the index and hides the form
            // before ClearSelected runs.
            base.OnMouseLeave(e);
            ClearSelected();
            lIndex = -1;
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            // Because of capture, a release anywhere reports the current index. That index is -1
            // if the pointer has left the form.
            OnSelectedIndex();
        }

        public delegate void EmptyEventHandler(string current);
        public EmptyEventHandler UpEvent;
        private void OnUpEvent()
        {
            if (UpEvent != null)
            {
                UpEvent(lValues[lIndex]);
            }
        }

        public EmptyEventHandler DownEvent;
        private void OnDownEvent()
        {
            if (DownEvent != null)
            {
                DownEvent(lValues[lIndex]);
            }
        }


        private void ClearSelected()
        {
            Graphics lGraphics = this.CreateGraphics();
            if (lIndex != -1)
            {
                // Repaints the previously highlighted row in normal colors. Nothing is drawn when
                // no row is highlighted.
                lGraphics.FillRectangle(new SolidBrush(BackColor), new RectangleF(1, 1 + lItemHeight * lIndex, Width - 2, lItemHeight));
                lGraphics.DrawString(lValues[lIndex], Font, new SolidBrush(ForeColor), new RectangleF(1, 1 + lItemHeight * lIndex, Width - 2, lItemHeight), lStringFormat);
            }
        }

        private void Selector_MouseLeave(object sender, EventArgs e)
        {
            lIndex = -1;
            Hide();
        }

        protected virtual void OnSelectedIndex()
        {
            if (SelectedIndex != null)
            {
                SelectedIndex(lIndex);
            }
            // Stopping the timer keeps scroll events from firing after the popup has closed.
            lTimer.Stop();
            Hide();
        }

        /// <summary>
        /// Each tick stops the timer and rearms it only while the first or last row is highlighted.
        /// The interval is recomputed from the last pointer position, so dragging farther out
        /// speeds up scrolling. With any other row highlighted, the repetition ends.
        /// </summary>
        private void lTimer_Tick(object sender, EventArgs e)
        {
            lTimer.Stop();
            if (lIndex == 0)
            {
                OnUpEvent();
                lTimer.Interval = Math.Max(1, WAIT / ((-MyMousePositionY / (Font.Height / 2)) + 1));
                lTimer.Start();
            }
            else
            {
                if (lIndex == lValues.Length - 1)
                {
                    OnDownEvent();
                    lTimer.Interval = Math.Max(1, WAIT / (((MyMousePositionY - Height) / (Font.Height / 2)) + 1));
                    lTimer.Start();
                }
            }
        }

        [DllImport("user32.dll")]
        private static extern bool ShowWindow(IntPtr hWnd, int nCmdShow);
        internal void ShowNA()
        {
            // ShowWithoutActivation shows the window without activating it, so the owner keeps
            // keyboard focus.
            this.Show();
            // Capturing the mouse sends moves and the release to this form even when they happen
            // outside it.
            this.Capture = true;
        }

        protected override bool ShowWithoutActivation
        {
            get { return true; }
        }

    }
}
