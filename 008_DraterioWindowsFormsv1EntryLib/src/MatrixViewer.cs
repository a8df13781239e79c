/*
 * Draws a grid of date cells, six rows by seven columns by default, and turns mouse clicks, drags
 * and arrow keys into cell selections under one of three styles. A pointer position is mapped to a
 * row and column by dividing its coordinates by the cell size. OnMouseDown, OnMouseMove and
 * OnKeyDown then set each MatrixCell's paint state, and SelectRange fills a row-major run of cells
 * capped at maximumSelectionCount. The selection anchor, its moving end, the selected-cell counter
 * and the first and last range cells are shared fields that these handlers read and update in
 * turn. OnPaint draws every cell by its state and then draws outlines on top. Mouse and key
 * handling cast Parent to CalendarControl and cell values to DateTime, so both must hold.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Drawing.Drawing2D;

using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    internal class MatrixViewer : KControlBase
    {
        /// <summary>
        /// Paint state of a cell. PaintCell draws only Normal as plain text; the other four all get
        /// the highlight fill, and SelectRange uses LeftFilled and RightFilled to mark the two ends
        /// of a range with Filled between them.
        /// </summary>
        internal enum CellPaintState
        {			
            Normal,
            SingleSelected,
            Filled,
            LeftFilled,
            RightFilled

        }

        public delegate void CellMouseEventHandler(object sender, CellMouseEventArgs e);

        /// <summary>
        /// Placeholder caption for every cell of the default grid built in the constructor.
        /// </summary>
        private const string dummy = "##";

        /// <summary>
        /// Raised after a mouse button is released, after keyboard navigation and through
        /// RaiseSelectionChanged; it carries no data, so handlers read Values.
        /// </summary>
        public event EventHandler SelectionChanged;
        /// <summary>
        /// Raised at the end of OnMouseDown for any button, once the cell passes the bounds and
        /// date checks.
        /// </summary>
        public event CellMouseEventHandler CellMouse;
        /// <summary>
        /// Raised for each cell whose state was set or may have changed; SelectRange raises it for
        /// every cell of the grid, so a handler can see many calls per drag step.
        /// </summary>
        public event CellSelectedNotifier CellSelected;
        public delegate void CellSelectedNotifier(MatrixCell cell);

        /// <summary>
        /// Cap on the cells one range or Free selection can hold; 1 makes SelectRange keep only the
        /// anchor.
        /// </summary>
        protected int maximumSelectionCount = 7;
        protected bool MyCtrlKeyState = false;
        /// <summary>
        /// Cell size in pixels; hit-testing divides pointer coordinates by these and painting
        /// multiplies cell indices by them, so both must stay above zero.
        /// </summary>
        protected int columnWidth = 25;
        protected int rowHeight = 15;
        protected Brush brush = Brushes.Black;

        private SelectionStyles selectionStyle;
        private string[,] mat;
        private MatrixCell[,] cellMat;

        /// <summary>
        /// Set by SelectRange to the cells that end the range and cleared by UnSelectAllCells;
        /// OnMouseUp treats both being set as the sign that a range exists.
        /// </summary>
        private MatrixCell lastCellSelected;				//used to save the last selected cell
        private MatrixCell firstCellSelected;				//used to save the first selected cell

        /// <summary>
        /// Cells drawn with a border on top of the grid; OutlineCell keeps at most one.
        /// </summary>
        protected ArrayList outlinedCells;

        /// <summary>
        /// Pen for outlined cells; the back and fore brushes paint selected cells, and the bold
        /// brush paints bold active cells in Normal state.
        /// </summary>
        public Pen MyTodayPen = new Pen(Color.DarkRed);
        public Brush MyBackBrush = new SolidBrush(SystemColors.Highlight);
        public Brush MyForeBrush = new SolidBrush(SystemColors.HighlightText);
        public Brush MyBoldBrush = new SolidBrush(SystemColors.ControlText);			

        protected Font font;

        /// Used to determine active cells
        protected int activeStart = 0;
        protected int activeEnd = 0;
        /// <summary>
        /// Anchor cell of the current selection (X column, Y row); the End pair is the moving end,
        /// which SelectRange may pull back toward the anchor.
        /// </summary>
        protected int selectStartX;
        protected int selectStartY;
        protected int selectEndX;
        protected int selectEndY;
        /// <summary>
        /// Number of selected cells in Free style: a plain click sets 1, a Ctrl-click adds or
        /// removes one, and SelectRange recounts it.
        /// </summary>
        protected int counter;
        /// <summary>
        /// Initial width, height and cell size, recorded once at the end of the constructor.
        /// </summary>
        protected int with0;
        protected int height0;
        protected int columnWidth0;
        protected int rowHeight0;
        /// Used for drawing text
        private StringFormat stringFormat;

        private System.ComponentModel.Container components;

        public MatrixViewer()
        {
            // UserPaint, AllPaintingInWmPaint and DoubleBuffer make OnPaint draw everything into a
            // back buffer; Selectable lets the control take focus so arrow keys arrive.
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);
            SetStyle(ControlStyles.FixedHeight, true);
            SetStyle(ControlStyles.FixedWidth, true);
            SetStyle(ControlStyles.Selectable, true);

            // Default 6 by 7 grid of placeholders, replaced through SetMatrix when real captions
            // arrive.
            mat = new string[,]{{dummy, dummy, dummy, dummy, dummy, dummy, dummy},
                                           {dummy, dummy, dummy, dummy, dummy, dummy, dummy},
                                           {dummy, dummy, dummy, dummy, dummy, dummy, dummy},
                                           {dummy, dummy, dummy, dummy, dummy, dummy, dummy},
                                           {dummy, dummy, dummy, dummy, dummy, dummy, dummy},
                                           {dummy, dummy, dummy, dummy, dummy, dummy, dummy}};
            cellMat = new MatrixCell[6, 7];
            font = new Font("Microsoft Sans Serif", 8.25f);
            activeStart = 0;
            // 6 × 7 = 42, so every default cell counts as active and SetMatrix paints none gray.
            activeEnd   = cellMat.GetLength(1) * cellMat.GetLength(0);

            // Runs after font is set, because SetMatrix reads this.Font for each new cell.
            SetMatrix(mat, 0, activeEnd);
            brush = SystemBrushes.ControlText;
            // NoWrap rather than LineLimit: with Mono's fonts a caption is a pixel taller than the
            // row and LineLimit would leave it out.
            stringFormat = new StringFormat(StringFormatFlags.NoWrap);
            // Centering both ways puts each caption in the middle of its cell rectangle.
            stringFormat.Alignment = StringAlignment.Center;
            stringFormat.LineAlignment = StringAlignment.Center;

            InitializeComponent();

            selectionStyle = SelectionStyles.Single;
            outlinedCells = new ArrayList();
            maximumSelectionCount = 7;
            // counter starts at 1 so that a first Free click without modifiers takes the reset
            // branch, which needs counter > 0.
            counter = 1;
            with0 = this.Width;
            height0 = this.Height;
            columnWidth0 = this.ColumnWidth;
            rowHeight0 = this.RowHeight;
        }

        protected override void Dispose(bool disposing)
        {
            // GDI+ objects are released only on an explicit Dispose, not on the finalizer path.
            if (disposing)
            {
                if (this.MyBackBrush != null)
                {
                    MyBackBrush.Dispose();
                }
                if (this.MyTodayPen != null)
                {
                    MyTodayPen.Dispose();
                }
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.Name = "MatrixViewer";
            this.Size = new System.Drawing.Size(152, 112);
        }
        #endregion

        #region External Events
        protected override void OnMouseDown(MouseEventArgs e)
        {
            // Taking focus on click lets later arrow keys reach OnKeyDown.
            if (!this.Focused) this.Select();
            base.OnMouseDown (e);

            // Column from X, row from Y: with 25 by 15 pixel cells, a click at (60, 40) gives j =
            // 2, i = 2.
            int j = e.X / columnWidth;
            int i = e.Y / rowHeight;

            // Clicks below or right of the grid are ignored.
            if (!ValidCoords(i,j)) return;

            // Dates outside the parent CalendarControl's minimum and maximum cannot be clicked;
            // this casts the cell value to DateTime and Parent to CalendarControl.
            if ( ((DateTime)cellMat[i,j].Value) <
                ((CalendarControl)Parent).MinimumDate ||
                ((DateTime)cellMat[i,j].Value) >
                ((CalendarControl)Parent).MaximumDate)
                return;

            if (e.Button == MouseButtons.Left)
            {
                // Single and Range both clear the grid and start fresh from this cell; Range also
                // sets the moving end here, so a later drag or Shift-arrow extends from it.
                switch(selectionStyle)
                {
                    case SelectionStyles.Single:										
                        selectStartX = j;
                        selectStartY = i;
                        UnSelectAllCells();                     
                        // Range does not reset counter here; SelectRange recounts it.
                        counter = 1;
                        cellMat[i,j].State = CellPaintState.SingleSelected;
                        OnCellSelected(cellMat[i,j]);
                        break;

                    case SelectionStyles.Range:
                        selectStartX = j;
                        selectStartY = i;
                        selectEndX = j;
                        selectEndY = i;
                        UnSelectAllCells();
                        cellMat[i,j].State = CellPaintState.SingleSelected;                        
                        OnCellSelected(cellMat[i,j]);                       
                        break;
                    // Free style: Shift-click extends a range from the anchor, Ctrl-click toggles
                    // one cell, and any other click starts over with a single cell.
                    // Control.ModifierKeys must equal Shift or Control exactly, so Ctrl+Shift
                    // falls to the plain branch.
                    case SelectionStyles.Free:
                        // When counter has dropped to 0 after every cell was toggled off, both
                        // guarded branches are skipped and even a plain click toggles.
                        if (counter > 0 && Control.ModifierKeys == Keys.Shift)
                        {
                            selectEndX = j;
                            selectEndY = i;
                            // SelectRange clamps the end to the count limit and returns the cell
                            // actually reached, which becomes the new moving end.
                            Point pt = SelectRange(selectStartX, selectStartY, selectEndX, selectEndY, maximumSelectionCount);
                            selectEndX = pt.X;
                            selectEndY = pt.Y;
                        }
                        else if (counter > 0 && Control.ModifierKeys != Keys.Control)
                        {
                            selectEndX = j;
                            selectEndY = i;
                            selectStartX = j;
                            selectStartY = i;
                            UnSelectAllCells();
                            counter = 1;
                            cellMat[i, j].State = CellPaintState.SingleSelected;
                            OnCellSelected(cellMat[i, j]);
                        }
                        else 
                        {
                            selectStartX = j;
                            selectStartY = i;
                            selectEndX = j;
                            selectEndY = i;

                            // A Normal cell is added only while under the limit, so with
                            // maximumSelectionCount 7 an eighth Ctrl-click is ignored; a selected
                            // cell is always removed.
                            if (cellMat[i, j].State == CellPaintState.Normal)
                            {
                                if (counter < maximumSelectionCount)
                                {
                                    cellMat[i, j].State = CellPaintState.SingleSelected;
                                    counter++;
                                    OnCellSelected(cellMat[i, j]);
                                }
                            }
                            else
                            {
                                cellMat[i, j].State = CellPaintState.Normal;
                                counter--;
                                OnCellSelected(cellMat[i, j]);
                            }
                        }
                        break;
                }
            }
            // Reported for any mouse button, even when no selection changed.
            OnCellMouse(new CellMouseEventArgs(cellMat[i,j], e));
            Invalidate();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp (e);

            // The Single-style selection was already settled in OnMouseDown, so only the
            // notification remains.
            if (SelectionStyle == SelectionStyles.Single)
            {
                if (SelectionChanged != null)
                    SelectionChanged(this, new EventArgs());

                return;
            }
            int j = e.X / columnWidth;
            int i = e.Y / rowHeight;

            // Both are set only if SelectRange ran since the last UnSelectAllCells, that is after
            // a drag or Shift extension; the last range cell is then announced instead of the cell
            // under the pointer.
            if (firstCellSelected != null && lastCellSelected != null)
            {
                DateTime firstDate = ((DateTime)firstCellSelected.Value);
                DateTime lastDate = ((DateTime)lastCellSelected.Value);
                OnCellSelected(lastCellSelected);

                if (SelectionChanged != null)
                    SelectionChanged(this, new EventArgs());

                return;
            }

            // A release outside the grid after a plain click raises nothing.
            if (!ValidCoords(i,j)) return;
            OnCellSelected(cellMat[i,j]);

            if (SelectionChanged != null)
                SelectionChanged(this, new EventArgs());
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove (e);

            // Only left-button drags extend a selection; Single style ignores them.
            if (e.Button == MouseButtons.Left)
            {
                int j = e.X / columnWidth;
                int i = e.Y / rowHeight;

                if (!ValidCoords(i, j)) return;

                switch (selectionStyle)
                {
                    case SelectionStyles.Single:
                        break;

                    case SelectionStyles.Range:
                        // Skipping when the end cell is unchanged avoids rerunning SelectRange,
                        // which rewrites and announces every cell, on each pixel of movement.
                        if (selectEndX == j && selectEndY == i) break;
                        selectEndX = j;
                        selectEndY = i;
                        Point pt = SelectRange(selectStartX, selectStartY, selectEndX, selectEndY, maximumSelectionCount);
                        selectEndX = pt.X;
                        selectEndY = pt.Y;
                        break;
                    case SelectionStyles.Free:
                        if (selectEndX == j && selectEndY == i) break;
                        selectEndX = j;
                        selectEndY = i;
                        Point point = SelectRange(selectStartX, selectStartY, selectEndX, selectEndY, maximumSelectionCount);
                        selectEndX = point.X;
                        selectEndY = point.Y;
                        break;
                }                
            }
        }

        /// <summary>
        /// Claiming the arrow keys keeps the form from using them to move focus, so they reach
        /// OnKeyDown; any key pressed while exactly Shift or Control is held is claimed too.
        /// </summary>
        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData)
            {
                case Keys.Up:
                case Keys.Down:
                case Keys.Right:
                case Keys.Left:
                    return true;
                default:
                    if (Control.ModifierKeys == Keys.Shift ||
                        Control.ModifierKeys == Keys.Control)
                        return true;

                    return false;
            }
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            int i = 0;
            int j = 0;

            base.OnKeyDown(e);

            // Single style has no anchor field to read, so the selected cell is found by scanning;
            // the last match in row-major order wins, and (0, 0) is used when none is selected.
            if (SelectionStyle == SelectionStyles.Single)
            {
                //search current selected cell
                for (int r = 0; r < cellMat.GetLength(0); r++)
                {
                    for (int c = 0; c < cellMat.GetLength(1); c++)
                    {
                        if (cellMat[r, c].State == CellPaintState.SingleSelected)
                        {
                            j = c;
                            i = r;
                        }
                    }
                }
            }

            switch (selectionStyle)
            {
                case SelectionStyles.Single:
                    break;
                case SelectionStyles.Range:
                case SelectionStyles.Free:
                    // Plain arrows move from the anchor and Shift+arrows from the moving end;
                    // other keys leave the selection alone.
                    switch (e.KeyData)
                    {
                        case Keys.Right:
                        case Keys.Up:
                        case Keys.Down:
                        case Keys.Left:
                            j = selectStartX;
                            i = selectStartY;
                            break;
                        case (Keys.Shift | Keys.Left):
                        case (Keys.Shift | Keys.Right):
                        case (Keys.Shift | Keys.Up):
                        case (Keys.Shift | Keys.Down):
                            j = selectEndX;
                            i = selectEndY;
                            break;
                        default:
                            return;
                    }
                    break;
                default:
                    return;
            }

            // Left and Right move (i, j) by one cell in row-major order; Up and Down move it by
            // one row.
            switch (e.KeyData)
            {
                case Keys.Right:
                case (Keys.Shift | Keys.Right):
                    // Right and Left wrap to the next or previous row. Moving Left from the
                    // top-left cell returns at once, so nothing happens.
                    if (j + 1 == cellMat.GetLength(1))
                    {
                        // From the last cell of the last row, i becomes one past the grid;
                        // OnMouseDown and OnMouseMove then reject it through ValidCoords.
                        i++;
                        j = 0;
                    }
                    else
                        j++;
                    break;

                case Keys.Left:
                case (Keys.Shift | Keys.Left):
                    if (j == 0)
                    {
                        if (i == 0)
                            return;
                        i--;
                        j = cellMat.GetLength(1) - 1;
                    }
                    else
                        j--;
                    break;


                case Keys.Down:
                case (Keys.Shift | Keys.Down):
                    // At the bottom row, Single style sets ValueChangingByMatrix on the parent and
                    // then sets the parent's Value to seven days after this cell's date. Range and
                    // Free only raise SelectionChanged.
                    if (i + 1 == cellMat.GetLength(0))
                    {
                        if (SelectionStyle == SelectionStyles.Single)
                        {
                            ((CalendarControl)Parent).ValueChangingByMatrix = true;
                            ((CalendarControl)Parent).Value = ((DateTime)cellMat[i, j].Value).AddDays(7);
                        }

                        if (SelectionChanged != null && SelectionStyle != SelectionStyles.Single)
                            SelectionChanged(this, new EventArgs());

                        return;
                    }
                    else
                        i++;
                    break;


                case Keys.Up:
                case (Keys.Shift | Keys.Up):
                    // Mirror of the bottom edge, using seven days earlier.
                    if (i == 0)
                    {
                        if (SelectionStyle == SelectionStyles.Single)
                        {
                            ((CalendarControl)Parent).ValueChangingByMatrix = true;
                            ((CalendarControl)Parent).Value = ((DateTime)cellMat[i, j].Value).AddDays(-7);
                        }

                        if (SelectionChanged != null && SelectionStyle != SelectionStyles.Single)
                            SelectionChanged(this, new EventArgs());

                        return;
                    }
                    else
                        i--;
                    break;
            }

            // The move is replayed as a left click or drag at the target cell. Adding 1 pixel puts
            // the point inside the cell, so dividing back gives the same indices: j = 3 with
            // 25-pixel columns gives x = 76, and 76 / 25 = 3. Shift in Range or Free becomes a
            // drag, so the anchor stays put.
            if (SelectionStyle == SelectionStyles.Single || Control.ModifierKeys != Keys.Shift)
                OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, j * columnWidth + 1, i * rowHeight + 1, 0));
            else
                OnMouseMove(new MouseEventArgs(MouseButtons.Left, 1, j * columnWidth + 1, i * rowHeight + 1, 0));

            if (SelectionChanged != null)
                SelectionChanged(this, new EventArgs());
        }

        #endregion

        #region External and PaintCell Events

        /// <summary>
        /// Outlines are drawn after all cells so a selected cell's fill cannot cover its border.
        /// The loops take their bounds from mat, and SetMatrix builds cellMat with the same
        /// dimensions.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            // Paint all cells
            for (int i = 0; i < mat.GetLength(0); i++)
            {
                for (int j = 0; j < mat.GetLength(1); j++)
                {
                    PaintCell(e.Graphics, cellMat[i, j]);
                }
            }

            // Paint every outlined cell
            for (int k = 0; k < outlinedCells.Count; k++)
                PaintCellOutLined(e.Graphics, (MatrixCell)outlinedCells[k]);
        }

        private void PaintCell(Graphics g, MatrixCell cell)
        {
            // A cell's X is its column and Y its row, as set by SetMatrix.
            Rectangle rect = new Rectangle(cell.X * columnWidth, cell.Y * rowHeight, columnWidth, RowHeight);
            switch (cell.State)
            {
                case CellPaintState.Normal:
                    // Normal cells get no fill. The bold brush applies only when the cell is both
                    // Bold and ActiveDay; otherwise the cell's own brush, which SetMatrix sets by
                    // activity, is used.
                    if (cell.Bold && cell.ActiveDay)
                        g.DrawString(cell.Caption, cell.Font, MyBoldBrush, rect, stringFormat);
                    else
                        g.DrawString(cell.Caption, cell.Font, cell.Brush, rect, stringFormat);
                    return;

                // Every non-Normal state, range ends included, gets the same highlight fill and
                // highlight text.
                default:
                    g.FillRectangle(MyBackBrush, rect);
                    break;
            }
            g.DrawString(cell.Caption, cell.Font, MyForeBrush, rect, stringFormat);
        }

        /// <summary>
        /// Repaints the parent's background under one cell so that the cell shows the parent behind
        /// it, then restores the cell's outline if it has one.
        /// </summary>
        private void PaintCellBackground(Graphics g, MatrixCell cell)
        {
            Rectangle rect = new Rectangle(cell.X * columnWidth, cell.Y * rowHeight, columnWidth, RowHeight);
            POINT p = new POINT(0, 0);
            // MapWindowPoints converts this control's origin into parent client coordinates,
            // giving the offset p.
            MapWindowPoints(new HandleRef(this, Handle), new HandleRef(Parent, Parent.Handle), p, 1);
            Rectangle r = new Rectangle(rect.Left, rect.Top, rect.Width, rect.Height);
            // The cell rectangle is moved into parent coordinates. Translating the Graphics by -p
            // maps it back onto the cell, and the clip, set after the translation, keeps the
            // parent's painting inside it.
            r.Offset(p.x, p.y);
            GraphicsState gs = g.Save();
            g.TranslateTransform(-p.x, -p.y);
            g.SetClip(r);
            PaintEventArgs e = new PaintEventArgs(g, r);
            InvokePaintBackground(Parent, e);
            // Restore undoes the translation before the clip is cleared.
            g.Restore(gs);
            g.ResetClip();

            if (outlinedCells.Contains(cell))
                PaintCellOutLined(g, cell);
        }

        private void PaintCellOutLined(Graphics g, MatrixCell cell)
        {
            Rectangle rect = new Rectangle(cell.X * columnWidth, cell.Y * rowHeight, columnWidth, RowHeight);

            g.DrawRectangle(MyTodayPen, rect);
        }
        #endregion

        #region Eventos Delegar
        private void OnCellMouse(CellMouseEventArgs e)
        {
            // The null check lets the control run with no subscribers.
            if (CellMouse != null)
                CellMouse(this, e);
        }

        private void OnCellSelected(MatrixCell cell)
        {
            if (CellSelected != null)
                CellSelected(cell);
        }
        #endregion

        #region Public functions

        /// <summary>
        /// Unselects all cells
        /// </summary>
        private void UnSelectAllCells()
        {
            // Range endpoints are cleared first so OnMouseUp no longer sees a range.
            firstCellSelected = null;
            lastCellSelected = null;

            for (int i = 0; i < cellMat.GetLength(0); i++)
                for (int j = 0; j < cellMat.GetLength(1); j++)
                    if (cellMat[i, j].State != CellPaintState.Normal)
                    {
                        cellMat[i, j].State = CellPaintState.Normal;
                        // Per-cell notices go out only in Range and Free; counter is left for the
                        // caller to reset.
                        if(SelectionStyle!=SelectionStyles.Single)
                            OnCellSelected(cellMat[i, j]);
                    }
            Invalidate();
        }

        /// <summary>
        /// Clear cells, but avoid cell painting event for better performance
        /// </summary>
        public void ClearCells_noDraw()
        {
            // Resets states only: there is no notification and no Invalidate, and the range
            // endpoints and outlines stay as they were.
            for (int i = 0; i < cellMat.GetLength(0); i++)
                for (int j = 0; j < cellMat.GetLength(1); j++)
                    cellMat[i,j].State = CellPaintState.Normal;
            return;
        }

        /// <summary>
		/// Shows a rectangle around a cell
		/// </summary>
		/// <param name="cellValue">Object/string that identifies the cell to be outlined</param>
		public void OutlineCell(Object cellValue)
		{
			// The previous outline is dropped even when no cell matches, so at most one cell is
			// outlined. The first match in row-major order wins, and nothing is repainted here.
			outlinedCells.Clear();

			for (int i = 0; i < cellMat.GetLength(0); i++)
				for (int j = 0; j < cellMat.GetLength(1); j++)
					if (cellMat[i,j].Value.Equals(cellValue))
					{
						outlinedCells.Add(cellMat[i,j]);
						return;
					}
		}

		/// <summary>
		/// Clears the list of outlined cells
		/// </summary>
		public void ClearOutlinedCells()
		{
			outlinedCells.Clear();
			// Refresh repaints at once rather than waiting, as Invalidate does.
			Refresh();
		}


        //Public function: SetMatrix
        //		In: mat string[,], activeStart and activeEnd ints
        //		Out: void
        //allows to set the cell matrix with the matrix "mat"
        //the activeStart parameter  is the index from wich the cells
        //are active.
        public void SetMatrix(string[,] mat, int activeStart, int activeEnd)
        {
            // Both mat and cellMat are replaced, so earlier cell states and bold flags are lost
            // and every cell starts Normal.
            this.mat = mat;

            this.activeStart = activeStart;
            this.activeEnd = activeEnd;

            //set cell values
            cellMat = new MatrixCell[mat.GetLength(0), mat.GetLength(1)];

            int count = 0;
            for (int i = 0; i < mat.GetLength(0); i++)
            {
                for (int j = 0; j < mat.GetLength(1); j++)
                {
                    cellMat[i, j] = new MatrixCell(j, i, mat[i, j], null, this.Font, CellPaintState.Normal);

                    // count is the row-major index. With activeStart 3 and activeEnd 33 on a 6 × 7
                    // grid, cells 0 to 2 keep the brush MatrixCell starts with, 3 to 32 become
                    // black and 33 to 41 gray, since the second test overrides the first.
                    if (count >= activeStart)
                        cellMat[i, j].Brush = Brushes.Black;

                    if (count >= activeEnd)
                        cellMat[i, j].Brush = Brushes.Gray;

                    count++;
                }
            }
        }
        #endregion

        #region Properties	

        /// <summary>
		/// Indexer that allows to select specific cells
		/// </summary>		
		public MatrixCell this[int i, int j]
		{
			get{return cellMat[i,j];}
			set{cellMat[i,j] = value;}
		}

        //Public Function:  BoldCell
        //	    In: i and j ints, representing the cell position
        //		    and bold bool
        //		Out: void
        
        //Makes a cell bold or non bold
        public void BoldCell(int i, int j, bool bold)
        {
            // Only the visual flag changes; PaintCell uses it for Normal cells that are also
            // ActiveDay.
            cellMat[i,j].Bold = bold;
            Invalidate();
        }

		/// <summary>
        /// Gets MatrixCell with specified value
        /// </summary>
        /// <param name="val">Cell value to be seeked.</param>
        /// <returns>Cell with specified value or null if isn't found.</returns>
        public MatrixCell GetCellWith(object val)
        {
            // Calls Equals on each cell value in row-major order and returns the first match.
            for (int i = 0; i < cellMat.GetLength(0); i++)
                for (int j = 0; j < cellMat.GetLength(1); j++)
                    if (cellMat[i,j].Value.Equals(val))
                        return cellMat[i,j];

            return null;
        }

        /// <summary>
		/// Selects a range of cells but no repaint is done
		/// </summary>
		/// <param name="val1">First element to be selected</param>
		/// <param name="val2">Last element to be selected</param>
        public void SelectCells_Range_NoDraw(object val1, object val2)
        {
            // Scans in row-major order: the cell equal to val1 becomes LeftFilled, the cells after
            // it Filled, and the cell equal to val2 RightFilled, which ends the scan. val1 must
            // come before val2 for a span; when they are equal, the single cell ends RightFilled.
            // States outside the span are kept.
            bool first = false;

            for (int i = 0; i < cellMat.GetLength(0); i++)
                for (int j = 0; j < cellMat.GetLength(1); j++)
                {
                    if (cellMat[i, j].Value.Equals(val1))
                    {
                        first = true;
                        cellMat[i, j].State = CellPaintState.LeftFilled;
                    }
                    else if (first)
                        cellMat[i, j].State = CellPaintState.Filled;

                    if (cellMat[i, j].Value.Equals(val2))
                    {
                        first = false;
                        cellMat[i, j].State = CellPaintState.RightFilled;
                        return;
                    }
                }
        }

        /// <summary>
		/// Selects the cells that match the array of values passed as parameters, but no repaint is done
		/// </summary>
		/// <param name="values">Array of objects that act as seeker</param>
        public void SelectCells_NoDraw(DateTime[] values)
        {
            // Marks each cell equal to any of the values as SingleSelected, without clearing other
            // cells and without applying the selection limit.
            for (int i = 0; i < cellMat.GetLength(0); i++)
                for (int j = 0; j < cellMat.GetLength(1); j++)
                    for (int k = 0; k < values.Length; k++)
                        if (cellMat[i, j].Value.Equals(values[k]))
                            cellMat[i, j].State = CellPaintState.SingleSelected;
        }

        /// <summary>
        /// Selects a cell with style
        /// </summary>
        /// <param name="i">Row index</param>
        /// <param name="j">Column index</param>
        /// <param name="style">Style of selection</param>
        public void SelectCell(int i, int j, SelectionStyles style)
        {
			SelectionStyles tmpSelectionStyle = style;
        }

		/// <summary>
		/// Selects a cell with style
		/// </summary>
		/// <param name="val">Object with witch the cell has to match to be selected</param>
		/// <param name="style">Style of selection</param>
		public void SelectCell(object val, SelectionStyles style)
		{
			// All three styles mark the first matching cell SingleSelected, announce it and
			// return; Invalidate runs only when nothing matched. Other selected cells are kept, so
			// the Values setter can add several.
			for (int i = 0; i < cellMat.GetLength(0); i++)
			{
				for (int j = 0; j < cellMat.GetLength(1); j++)
				{
					if (cellMat[i,j].Value.Equals(val))
					{
						switch (style)
						{
							case SelectionStyles.Single:
                                cellMat[i, j].State = CellPaintState.SingleSelected;
                                OnCellSelected(cellMat[i, j]);
								return;

							case SelectionStyles.Range:
                                cellMat[i, j].State = CellPaintState.SingleSelected;
                                OnCellSelected(cellMat[i, j]);
								return;
                            case SelectionStyles.Free:
                                cellMat[i, j].State = CellPaintState.SingleSelected;
                                OnCellSelected(cellMat[i, j]);
                                return;
						}
					}
				}
			}

		    Invalidate();
		}

        /// <summary>
		/// Marks as selected a cell but no repaint is done
		/// </summary>
		/// <param name="val">Value of the cells to be selected</param>
		/// <param name="style">Cell selection style</param>     
        public void SelectCell_noDraw(object val, SelectionStyles style)
        {
            for (int i = 0; i < cellMat.GetLength(0); i++)
            {
                for (int j = 0; j < cellMat.GetLength(1); j++)
                {
                    // Comparing short date strings matches on the calendar date alone, so a time
                    // of day on either side is ignored; both values must be DateTime.
                    DateTime cellDate = (DateTime)cellMat[i, j].Value;
                    if (cellDate.ToShortDateString() == ((DateTime)val).ToShortDateString())
                    {
                        switch (style)
                        {
                            case SelectionStyles.Single:
                                cellMat[i, j].State = CellPaintState.SingleSelected;
                                return;

                            // Range marks nothing here.
                            case SelectionStyles.Range:
                                return;

                            case SelectionStyles.Free:
                                cellMat[i, j].State = CellPaintState.SingleSelected;
                                return;
                        }
                    }
                }
            }
        }

        /// <summary>
		/// Raises the SelectionChanged event
		/// </summary>
		internal void RaiseSelectionChanged()
		{
			// Lets the owning control raise SelectionChanged after it changes the selection
			// itself.
			if (SelectionChanged != null)
                SelectionChanged(this, new EventArgs());
		}

        /// <summary>
        /// Gets/Sets the set of values that are currently selected.
        /// </summary>
        public object[] Values
        {
            get
            {
                // Collects every non-Normal cell, range cells included, in row-major order.
                ArrayList temp = new ArrayList();
                int i, j;
                for (i = 0; i < cellMat.GetLength(0); i++)
                    for (j = 0; j < cellMat.GetLength(1); j++)
                        if (cellMat[i, j].State != CellPaintState.Normal)
                            temp.Add(cellMat[i, j].Value);

                // No selection gives null, not an empty array.
                if (temp.Count == 0)
                    return null;

                object[] vals = new object[temp.Count];
                temp.CopyTo(vals, 0);
                return vals;
            }
            set
            {
                // Clearing first makes the setter replace the selection; a null value just clears
                // it.
                UnSelectAllCells();

                if (value == null) return;

                int i;
                // At most maximumSelectionCount entries are read, and null entries use up a slot:
                // with a limit of 7 and ten values, only the first seven are looked at.
                for (i = 0; i < Math.Min(value.Length, maximumSelectionCount); i++)
                    if (value[i] != null)
                        SelectCell(value[i], selectionStyle);
            }
        }

        /// <summary>
		/// Gets/Sets current maximum number of selectable cells.
		/// </summary>
		/// <exception cref="System.Exception">Thrown when the value to be set is lower than 1</exception>
		public int MaximumSelectionCount
		{
            get { return maximumSelectionCount; }
            set
            {
                // Zero or a negative value would leave no cell selectable.
                if (value < 1)
                    throw new Exception("Value must be greater than 0");
                else
                    maximumSelectionCount = value;
            }
		}
		
        /// <summary>
        /// Gets the entire cell matrix.
        /// </summary>
        public MatrixCell[,] Matrix
        {
            get{ return cellMat; }
            // A null matrix is ignored.
            set{ if(value!=null) cellMat = value; }
        }

        /// <summary>
        /// Gets/Sets start for current active date range.
        /// </summary>
        public int ActiveStart
        {
            get{return activeStart;}
            set
            {
                // The value is only stored; brushes are worked out from it in SetMatrix, so a
                // change shows after the next SetMatrix call.
                activeStart = value;
            }
        }

        /// <summary>
        /// Gets/Sets end for current active date range.
        /// </summary>
        public int ActiveEnd
        {
            get{return activeEnd;}
            set
            {
                activeEnd = value;
            }
        }

        /// <summary>
        /// Gets/Sets the width for every cell in the cell matrix.
        /// </summary>
        public int ColumnWidth
        {
            get { return columnWidth; }
            // No repaint follows; the new size applies to the next paint and hit-test.
            set { columnWidth = value; }
        }

        /// <summary>
        /// Gets/Sets the height for every cell in the cell matrix
        /// </summary>
        public int RowHeight
        {
            get { return rowHeight; }
            set { rowHeight = value; }
        }

        /// <summary>
        /// Gets/Sets the brush used to paint cell matrix
        /// </summary>
        public System.Drawing.Brush Brush
        {
            get {return brush; }
            set {brush = value; }
        }

        /// <summary>
        /// Gets/Sets the font used to paint active cells in the matrix
        /// </summary>
        public override System.Drawing.Font Font
        {
            get{return font;}
            set
            {
                // Null is ignored; a new font is pushed into every existing cell and the control
                // repaints at once.
                if (value == null) return;

                font = value;

                for (int i = 0; i < cellMat.GetLength(0); i++)
                    for (int j = 0; j < cellMat.GetLength(1); j++)
                        cellMat[i, j].Font = font;

                Refresh();
            }
        }

        /// <summary>
        /// Gets/Sets selection style
        /// </summary>
        public SelectionStyles SelectionStyle
        {
            get { return selectionStyle; }
            // Changing style leaves existing cell states as they are.
            set { selectionStyle = value; }
        }
        #endregion

        /// <summary>
        /// Selects the row-major run between the anchor (xI, yI) and the end (xF, yF), at most
        /// maxCellToSelect cells, and returns the end cell actually reached as (column, row).
        /// </summary>
        private Point SelectRange(int xI, int yI, int xF, int yF, int maxCellToSelect)
        {
            if (maxCellToSelect == 1)
                return new Point(xI, yI);

            int start, end, i, j;

            // Cells are numbered row by row: index = row × columns + column.
            start = yI * cellMat.GetLength(1) + xI;
            end = yF * cellMat.GetLength(1) + xF;
            int count = 0;

            // Dragging backwards swaps the ends and trims the far start toward the anchor. Example
            // with 7 columns and limit 7: anchor 17 and end 5 become start 5 and end 17, then
            // start = max(5, 11) = 11, so cells 11 to 17 are filled. Forward from 5 to 17 gives
            // end = min(17, 11) = 11.
            if (end < start)
            {
                int aux = end;
                end = start;
                start = aux;
                start = Math.Max(start, end - maxCellToSelect + 1);
            }
            else
                end = Math.Min(end, start + maxCellToSelect - 1);

            // counter is recounted over the whole grid. Every cell is set and announced, either
            // inside the run or reset to Normal outside it.
            counter = 0;
            for (i = 0; i < cellMat.GetLength(0); i++)
            {
                for (j = 0; j < mat.GetLength(1); j++)
                {
                    count = i * cellMat.GetLength(1) + j;
                    // When start equals end, the one cell is LeftFilled only, so lastCellSelected
                    // keeps its earlier value.
                    if (count == start)
                    {
                        cellMat[i, j].State = CellPaintState.LeftFilled;
                        firstCellSelected = cellMat[i, j];
                        counter++;
                    }
                    else if (count == end)
                    {
                        cellMat[i, j].State = CellPaintState.RightFilled;
                        lastCellSelected = cellMat[i, j];
                        counter++;
                    }
                    else if (count > start && count < end)
                    {
                        cellMat[i, j].State = CellPaintState.Filled;
                        counter++;
                    }
                    else
                        if (cellMat[i, j].State != CellPaintState.Normal)
                            cellMat[i, j].State = CellPaintState.Normal;

                    OnCellSelected(cellMat[i, j]);
                }
            }

            Invalidate();

            // The returned cell is the clipped end away from the anchor: start when dragging
            // backwards, end otherwise. Dividing by 7 matches the seven-column default grid, so
            // index 11 gives column 4, row 1.
            int column = 0;
            int row = 0;
            int s = yI * cellMat.GetLength(1) + xI;
            int e = yF * cellMat.GetLength(1) + xF;
            if (s > e)
            {
                column = start % 7;
                row = (start - column) / 7;
            }
            else
            {
                column = end % 7;
                row = (end - column) / 7;
            }
            return new Point(column, row);
        }

        /// <summary>
        /// i is the row and j the column, checked against the dimensions of mat.
        /// </summary>
        private bool ValidCoords(int i, int j)
		{
            if (j >= 0 && j < mat.GetLength(1) && i >= 0 && i < mat.GetLength(0))
				return true;
			else
				return false;
		}
    }
}
