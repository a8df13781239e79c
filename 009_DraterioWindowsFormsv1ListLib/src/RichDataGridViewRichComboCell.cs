/*
 * Shows a DataGridView cell whose stored value is a key looked up in a second grid, which the
 * owning column hosts in its rich drop-down. The cell displays the matching row's display-column
 * text and lets the user change the key in two ways: by opening that grid in a popup container, or
 * by stepping through its rows with spin buttons. Painting, hit testing and placement of the
 * editing control all use the rectangles that PositionCellElements computes, so Paint or
 * GetContentBounds must run before EntryRectangle and the button rectangles hold current values.
 * Mouse events are converted to grid coordinates and passed to CheckButtonStates, which updates
 * button states and then either opens the drop-down or calls ChangeSelection. While the popup is
 * open, handlers attached to the drop-down grid write the chosen key back to Value, and the close
 * handler detaches them and returns the drop-down to the host grid's Controls.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// The Value is a key. It is matched by string comparison against the owning column's
    /// ValueColumn in the drop-down grid, and the matched row's DisplayColumn supplies either the
    /// shown text or a custom foreground drawn by that row's own cell.
    /// </summary>
    class RichDataGridViewRichComboCell:DataGridViewTextBoxCell
    {
        #region Local Members
        /// <summary>
        /// Text entry area in grid client coordinates. PositionCellElements sets it to the cell
        /// bounds minus margins and the button area, and GetContentBounds, Paint,
        /// DrawCellForeground, PositionEditingControl and ShowDropDown read it. It holds the last
        /// layout computed, so it is stale until positioning has run for the current bounds.
        /// </summary>
        internal Rectangle EntryRectangle = Rectangle.Empty;
        /// <summary>
        /// Holds the up and down button rectangles and their control states. Spin buttons use both;
        /// a drop-down button uses only the up rectangle and state.
        /// </summary>
        private LLRichDataGridViewCellButtonState MyButtonState=new LLRichDataGridViewCellButtonState();
        private Rectangle MyImageRectangle=Rectangle.Empty;
        /// <summary>
        /// Set at the end of ShowDropDown and cleared by a drop-down click, by a second press on
        /// the button, or by any CheckButtonStates call that triggers no action. While it is true,
        /// OnMouseLeave leaves the button states alone.
        /// </summary>
        private bool MyDropDownActive = false;
        /// <summary>
        /// A new container is created on each ShowDropDown; the close handler disposes it and sets
        /// this field back to null.
        /// </summary>
        private KDropDownContainer MyDropDownContainer;
        /// <summary>
        /// Index of the drop-down row selected when the popup opened, or -1 if none was. The Return
        /// key handler compares against it, so the value is only rewritten when the user moved to
        /// another row.
        /// </summary>
        private int MyLastSelectedIndex=-1;
        private bool MyKeyEntry = false;
        /// <summary>
        /// Drop-down grid row that matches the current value, or null. SetValue and Paint refresh
        /// it, and ChangeSelection steps from its Index to the neighbouring row.
        /// </summary>
        private DataGridViewRow MySelectionRow;
        #endregion

        #region "Constructors"
        public RichDataGridViewRichComboCell()
            : base()
        {
        }
        #endregion

        #region "Properties"
        /// <summary>
        /// The formatted value is typed as object, like ValueType below, because the key can be
        /// whatever type the drop-down's ValueColumn holds; GetFormattedValue still returns a
        /// string.
        /// </summary>
        public override Type FormattedValueType
        {
            get
            {
                return typeof(object);
            }
        }
        /// <summary>
        /// The grid creates this control when the cell enters edit mode, and SetValue casts the
        /// grid's EditingControl to this type while editing.
        /// </summary>
        public override Type EditType
        {
            get
            {
                return typeof(RichDataGridViewRichComboEditingControl);
            }
        }
        /// <summary>
        /// New rows start with DBNull, which GetRowFromValue treats as no match, so the cell
        /// formats and paints as empty until a key is chosen.
        /// </summary>
        public override object DefaultNewRowValue
        {
            get
            {
                return DBNull.Value;
            }
        }
        public override Type ValueType
        {
            get
            {
                return typeof (object);
            }
        }
        #endregion

        #region Overrides

        /// <summary>
        /// The row index, cell style and converters play no part here; formatting is only a lookup
        /// of the value in the drop-down grid.
        /// </summary>
        protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle, System.ComponentModel.TypeConverter valueTypeConverter, System.ComponentModel.TypeConverter formattedValueTypeConverter, DataGridViewDataErrorContexts context)
        {
            // The displayed text comes from the list row whose key matches the value argument.
            // A key with no matching list row formats as an empty string.
            return this.GetRichDropDownString(this.GetRowFromValue(value));
        }
        /// <summary>
        /// The base call stores the value first; the selection row is then re-resolved so that
        /// painting and ChangeSelection step from the new key. Because ChangeSelection and the
        /// drop-down handlers assign Value, every selection change passes through here.
        /// </summary>
        protected override bool SetValue(int rowIndex, object value)
        {
            bool valueSet = base.SetValue(rowIndex, value);
            MySelectionRow = this.GetRowFromValue(value);
            // While editing, the editing control's text is replaced with the display string of the
            // new row. SuspendTextChange is set to true only for the length of that Text
            // assignment.
            if(this.IsInEditMode)
            {
                RichDataGridViewRichComboEditingControl MyRichComboEditingControl=(RichDataGridViewRichComboEditingControl)this.DataGridView.EditingControl;
                MyRichComboEditingControl.SuspendTextChange = true;
                MyRichComboEditingControl.Text = this.GetRichDropDownString(MySelectionRow);
                MyRichComboEditingControl.SuspendTextChange = false;
            }
            return valueSet;
        }
        /// <summary>
        /// Recomputes the layout against the cell's displayed rectangle, then turns EntryRectangle
        /// into cell-relative coordinates. For example, a cell at (100,40) gives an entry rectangle
        /// at (103,41), which comes back here as content bounds at (3,1).
        /// </summary>
        protected override Rectangle GetContentBounds(Graphics graphics, DataGridViewCellStyle cellStyle, int rowIndex)
        {
            Rectangle MyCellBounds = this.DataGridView.GetCellDisplayRectangle(this.OwningColumn.Index, rowIndex, false);
            this.PositionCellElements(graphics, MyCellBounds);
            return new Rectangle(this.EntryRectangle.X - MyCellBounds.X, this.EntryRectangle.Y - MyCellBounds.Y, this.EntryRectangle.Width, this.EntryRectangle.Height);
        }
        /// <summary>
        /// When EditingPanelPlacement.PlaceWithoutPanel returns true, nothing else is done.
        /// Otherwise the editing panel is placed over EntryRectangle rather than the whole cell, so
        /// the buttons stay visible and clickable while editing.
        /// </summary>
        public override void PositionEditingControl(bool setLocation, bool setSize, Rectangle cellBounds, Rectangle cellClip, DataGridViewCellStyle cellStyle, bool singleVerticalBorderAdded, bool singleHorizontalBorderAdded, bool isFirstDisplayedColumn, bool isFirstDisplayedRow)
        {
            if (EditingPanelPlacement.PlaceWithoutPanel(DataGridView, EntryRectangle))
            	return;
            Rectangle MyRectangle=this.PositionEditingPanel(EntryRectangle, cellClip, cellStyle, singleVerticalBorderAdded, singleHorizontalBorderAdded, isFirstDisplayedColumn, isFirstDisplayedRow);

            // The control is first given the panel's full size at the panel origin. If it keeps a
            // different height, it is centred vertically: with a panel 24 high and a control that
            // stays 20 high, the control's y becomes (24-20)/2 = 2.
            this.DataGridView.EditingControl.Bounds = new Rectangle(Point.Empty, MyRectangle.Size);
            Rectangle EditingControlRectangle=this.DataGridView.EditingControl.Bounds;
            if (EditingControlRectangle.Height != MyRectangle.Height)
            {
                this.DataGridView.EditingControl.Bounds = new Rectangle(new Point(0,(MyRectangle.Height-this.DataGridView.EditingControl.Bounds.Height)/2),MyRectangle.Size);
            }
            // With a transparent cell style the editing panel would show what lies behind it, so
            // the panel gets the system window colour instead.
            if (cellStyle.BackColor == Color.Transparent)
            {
                DataGridView.EditingPanel.BackColor = SystemColors.Window;
            }
        }
        /// <summary>
        /// Adds nothing to the base initialization; while the cell is in edit mode, SetValue writes
        /// the editing control's text.
        /// </summary>
        public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
        {
            base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);
        }
        /// <summary>
        /// Only the border is painted here, not the cell background. The button style object
        /// belongs to the whole column and is shared by every cell, so this cell's rectangles and
        /// states must be loaded into it immediately before DrawButton.
        /// </summary>
        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates cellState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            this.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);

            if (this.ShouldDrawButtons())
            {
                // Positioning here also refreshes EntryRectangle, which the foreground call below
                // uses; when buttons are hidden, the full cellBounds is used instead and
                // EntryRectangle is not updated.
                this.PositionCellElements(graphics, cellBounds);
                LLRichDataGridViewComboButton ButtonStyle = MyOwningColumn.ButtonStyle;
                ButtonStyle.MyButtonRectangle = this.MyButtonState.UpRectangle;
                ButtonStyle.MyButtonRectangle2 = this.MyButtonState.DownRectangle;
                ButtonStyle.MyControlState = this.MyButtonState.UpControlState;
                ButtonStyle.MyControlState2 = this.MyButtonState.DownControlState;

                ButtonStyle.DrawButton(graphics);
            }

            // Resolved from the value passed to this paint call, so the foreground matches what
            // the grid is painting even when this method runs for rows other than the one last
            // passed to SetValue.
            this.MySelectionRow = this.GetRowFromValue(value);
            this.DrawCellForeground(graphics, this.ShouldDrawButtons() ? EntryRectangle : cellBounds, false);

        }
        /// <summary>
        /// Draws nothing unless both a DisplayColumn and a matching row exist. When the display
        /// column is one of the library's entry, combo or rich combo column types, drawing is
        /// handed to that row's own cell, so the cell looks the same as the drop-down row. Any
        /// other column type falls back to plain text drawing.
        /// </summary>
        internal void DrawCellForeground(Graphics graphics, Rectangle cellBounds, bool printing)
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            LLRichComboBoxDropDown MyRichComboBoxDropDown = MyOwningColumn.MyRichDropDown;

            if (MyOwningColumn.DisplayColumn != null && this.MySelectionRow != null)
            {
                if (MyOwningColumn.DisplayColumn is RichDataGridViewEntryColumn)
                {
                    ((RichDataGridViewEntryCell)this.MySelectionRow.Cells[MyOwningColumn.DisplayColumn.Index]).DrawCellForeground(graphics, cellBounds,
                            this.MySelectionRow.Cells[MyOwningColumn.DisplayColumn.Index].Value,
                            this.MySelectionRow.Cells[MyOwningColumn.DisplayColumn.Index].FormattedValue, false, true);
                }
                else if (MyOwningColumn.DisplayColumn is RichDataGridViewComboColumn)
                {
                    ((RichDataGridViewComboCell)this.MySelectionRow.Cells[MyOwningColumn.DisplayColumn.Index]).DrawCellForeground(
                            graphics, cellBounds, false, true);
                }
                else if (MyOwningColumn.DisplayColumn is RichDataGridViewRichComboColumn)
                {
                    ((RichDataGridViewRichComboCell)this.MySelectionRow.Cells[MyOwningColumn.DisplayColumn.Index]).DrawCellForeground(
                            graphics, cellBounds, false);
                }
                else
                {
                    SolidBrush ForeBrush = null;
                    // Plain text is drawn on a single line with no wrapping or trimming, so long
                    // text is clipped at the rectangle edge.
                    StringFormat TextFormat = new StringFormat();
                    TextFormat.FormatFlags |= StringFormatFlags.NoWrap;
                    switch (this.InheritedStyle.Alignment)
                    {
                        case DataGridViewContentAlignment.TopCenter:
                        case DataGridViewContentAlignment.MiddleCenter:
                        case DataGridViewContentAlignment.BottomCenter:
                            TextFormat.LineAlignment = StringAlignment.Center;
                            break;
                        case DataGridViewContentAlignment.TopLeft:
                        case DataGridViewContentAlignment.MiddleLeft:
                        case DataGridViewContentAlignment.BottomLeft:
                            TextFormat.LineAlignment = StringAlignment.Near;
                            break;
                        case DataGridViewContentAlignment.TopRight:
                        case DataGridViewContentAlignment.MiddleRight:
                        case DataGridViewContentAlignment.BottomRight:
                            TextFormat.LineAlignment = StringAlignment.Far;
                            break;
                    }

                    TextFormat.LineAlignment = StringAlignment.Center;


                    // In a right-to-left grid the string is laid out right to left as well.
                    if (this.DataGridView.RightToLeft == RightToLeft.Yes)
                    {
                        TextFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
                    }

                    TextFormat.Trimming = StringTrimming.None;

                    ForeBrush = new SolidBrush(this.InheritedStyle.ForeColor);
                    // The brush is created for this one call and disposed right after, so no brush
                    // is kept between paints.
                    graphics.DrawString(this.GetRichDropDownString(MySelectionRow), this.InheritedStyle.Font, ForeBrush, ShouldDrawButtons() ? EntryRectangle : cellBounds, TextFormat);
                    ForeBrush.Dispose();
                }
            }
        }
        /// <summary>
        /// e.X and e.Y are relative to the cell, but the button rectangles are in grid client
        /// coordinates taken from Paint's cellBounds. The cell origin is therefore added back. With
        /// cutOverflow true the display rectangle starts at the visible edge of a partly scrolled
        /// first column, so the hidden width is subtracted. Example: hidden width 30, display X 0
        /// and e.X 50 give a grid X of 20.
        /// </summary>
        protected override void OnMouseDown(DataGridViewCellMouseEventArgs e)
        {
            Point MyMouseLocation = this.DataGridView.GetCellDisplayRectangle(this.ColumnIndex, this.RowIndex, true).Location;
            if (this.DataGridView.FirstDisplayedScrollingColumnIndex == this.ColumnIndex && this.DataGridView.FirstDisplayedScrollingColumnHiddenWidth>0)
            {
                MyMouseLocation.X -= this.DataGridView.FirstDisplayedScrollingColumnHiddenWidth;
            }
            MyMouseLocation.X += e.X;
            MyMouseLocation.Y += e.Y;
            // Only a left-button press counts as a press; other buttons are treated like hovering.
            this.CheckButtonStates(MyMouseLocation, (e.Button == MouseButtons.Left));
            base.OnMouseDown(e);
        }
        /// <summary>
        /// Uses the same coordinate conversion as OnMouseDown, but always reports no press, so
        /// moving the mouse only hot-tracks or clears button states. Because no action is taken, it
        /// also clears MyDropDownActive through CheckButtonStates.
        /// </summary>
        protected override void OnMouseMove(DataGridViewCellMouseEventArgs e)
        {
            Point MyMouseLocation = this.DataGridView.GetCellDisplayRectangle(this.ColumnIndex, this.RowIndex, true).Location;
            if (this.DataGridView.FirstDisplayedScrollingColumnIndex == this.ColumnIndex && this.DataGridView.FirstDisplayedScrollingColumnHiddenWidth > 0)
            {
                MyMouseLocation.X -= this.DataGridView.FirstDisplayedScrollingColumnHiddenWidth;
            }
            MyMouseLocation.X += e.X;
            MyMouseLocation.Y += e.Y;
            this.CheckButtonStates(MyMouseLocation, false);
            base.OnMouseMove(e);
        }
        /// <summary>
        /// Button states are reset and the cell is repainted on leave, except while the drop-down
        /// is marked active, so the button keeps its look as long as the popup counts as open.
        /// </summary>
        protected override void OnMouseLeave(int rowIndex)
        {
            if (!MyDropDownActive)
            {
                bool DoRepaint = false;
                RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
                if ((MyButtonState.UpControlState != 0 || MyButtonState.UpControlState != ControlStates.Disabled))
                {
                    MyButtonState.UpControlState = ControlStates.Normal;
                    DoRepaint = true;
                }

                if ((MyButtonState.DownControlState != 0 || MyButtonState.DownControlState != ControlStates.Disabled))
                {
                    MyButtonState.DownControlState = ControlStates.Normal;
                    DoRepaint = true;
                }

                if (DoRepaint)
                {
                    this.DataGridView.InvalidateCell(this);
                }
            }
            base.OnMouseLeave(rowIndex);
        }
        #endregion

        #region "Support Routines"
        private Point GetImageLocation(Rectangle MyRectangle, Size MyImageSize, ContentAlignment MyImageAlign)
        {
            int X = 0;
            int Y = 0;

            switch (MyImageAlign)
            {
                case ContentAlignment.BottomCenter:
                    {
                        Y = MyRectangle.Bottom - MyImageSize.Height;
                        X = ((MyRectangle.Width - MyImageSize.Width) / 2) + MyRectangle.Left;
                        break;
                    }
                case ContentAlignment.BottomLeft:
                    {
                        Y = MyRectangle.Bottom - MyImageSize.Height;
                        X = MyRectangle.Left;
                        break;
                    }
                case ContentAlignment.BottomRight:
                    {
                        Y = MyRectangle.Bottom - MyImageSize.Height;
                        X = MyRectangle.Right - MyImageSize.Width;
                        break;
                    }
                case ContentAlignment.MiddleCenter:
                    {
                        Y = ((MyRectangle.Height - MyImageSize.Height) / 2) + MyRectangle.Top;
                        X = ((MyRectangle.Width - MyImageSize.Width) / 2) + MyRectangle.Left;
                        break;
                    }
                case ContentAlignment.MiddleLeft:
                    {
                        Y = ((MyRectangle.Height - MyImageSize.Height) / 2) + MyRectangle.Top;
                        X = MyRectangle.Left;
                        break;
                    }
                case ContentAlignment.MiddleRight:
                    {
                        Y = ((MyRectangle.Height - MyImageSize.Height) / 2) + MyRectangle.Top;
                        X = MyRectangle.Right - MyImageSize.Width;
                        break;
                    }
                case ContentAlignment.TopCenter:
                    {
                        Y = MyRectangle.Top;
                        X = ((MyRectangle.Width - MyImageSize.Width) / 2) + MyRectangle.Left;
                        break;
                    }
                case ContentAlignment.TopLeft:
                    {
                        Y = MyRectangle.Top;
                        X = MyRectangle.Left;
                        break;
                    }
                case ContentAlignment.TopRight:
                    {
                        Y = MyRectangle.Top;
                        X = MyRectangle.Right - MyImageSize.Width;
                        break;
                    }
            }

            return new Point(X, Y);
        }
        private ContentAlignment DataGridViewContentAlignmentToContentAlignment(DataGridViewContentAlignment alignment)
        {
            ContentAlignment MyAlign = ContentAlignment.MiddleLeft;
            switch (alignment)
            {
                case DataGridViewContentAlignment.BottomCenter:
                    MyAlign = ContentAlignment.BottomCenter;
                    break;
                case DataGridViewContentAlignment.BottomLeft:
                    MyAlign = ContentAlignment.BottomLeft;
                    break;
                case DataGridViewContentAlignment.BottomRight:
                    MyAlign = ContentAlignment.BottomRight;
                    break;
                case DataGridViewContentAlignment.MiddleCenter:
                    MyAlign = ContentAlignment.MiddleCenter;
                    break;
                case DataGridViewContentAlignment.MiddleRight:
                    MyAlign = ContentAlignment.MiddleRight;
                    break;
                case DataGridViewContentAlignment.TopCenter:
                    MyAlign = ContentAlignment.TopCenter;
                    break;
                case DataGridViewContentAlignment.TopLeft:
                    MyAlign = ContentAlignment.TopLeft;
                    break;
                case DataGridViewContentAlignment.TopRight:
                    MyAlign = ContentAlignment.TopRight;
                    break;
            }
            return MyAlign;
        }
        /// <summary>
        /// Mirrors Left and Right when the grid is right to left, so ShowDropDown can decide
        /// placement from the button's side on screen. Under right to left, any value other than
        /// Left (Center included) maps to Left.
        /// </summary>
        protected LeftRightAlignment RtlTranslateLeftRight(LeftRightAlignment alignment)
        {
            if (this.DataGridView.RightToLeft == RightToLeft.Yes)
            {
                if (alignment == LeftRightAlignment.Left)
                {
                    return LeftRightAlignment.Right;
                }
                return LeftRightAlignment.Left;
            }
            return alignment;
        }
        /// <summary>
        /// Requires up-to-date button rectangles from PositionCellElements. A rectangle under the
        /// mouse takes HotTracked, or Pressed when IsMouseDown; a rectangle not under the mouse
        /// falls back to 0. Actions fire only when a state changes to Pressed, so holding still and
        /// pressing again without moving does nothing.
        /// </summary>
        private void CheckButtonStates(Point MyMouseLocation, bool IsMouseDown)
        {
            if (this.ShouldDrawButtons())
            {
                bool DoRepaint = false;
                bool DoAction = false;
                RichDataGridViewRichComboColumn MyOwningcolumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
                ControlStates NewState = ControlStates.HotTracked;
                if (IsMouseDown)
                {
                    NewState = ControlStates.Pressed;
                }
                if (MyButtonState.UpRectangle.Contains(MyMouseLocation))
                {
                    if (MyButtonState.UpControlState != NewState)
                    {
                        MyButtonState.UpControlState = NewState;
                        if (NewState == ControlStates.Pressed)
                        {
                            DoAction = true;
                            // For a drop-down button, a press opens the popup unless it is already
                            // marked active; in that case the press only clears the flag. For a
                            // spin button, the up half steps backward through the rows.
                            if (MyOwningcolumn.ButtonStyle.ButtonType == LLComboBoxButtonTypes.DropDown)
                            {
                                if (!MyDropDownActive)
                                {
                                    this.ShowDropDown();
                                }
                                else
                                {
                                    MyDropDownActive = false;
                                }
                            }
                            else
                            {
                                this.ChangeSelection(false);
                            }
                        }
                        DoRepaint = true;
                    }
                }
                else if (MyButtonState.UpControlState != 0)
                {
                    MyButtonState.UpControlState = 0;
                    DoRepaint = true;
                }

                // The down rectangle is only set by spin layouts. On a spin button, pressing it
                // steps forward one row.
                if (MyButtonState.DownRectangle.Contains(MyMouseLocation))
                {
                    if (MyButtonState.DownControlState != NewState)
                    {
                        MyButtonState.DownControlState = NewState;
                        if (NewState == ControlStates.Pressed)
                        {
                            DoAction = true;
                            this.ChangeSelection(true);
                        }
                        DoRepaint = true;
                    }
                }
                else if (MyButtonState.DownControlState != 0)
                {
                    MyButtonState.DownControlState = 0;
                    DoRepaint = true;
                }
                if (DoRepaint)
                {
                    this.DataGridView.InvalidateCell(this);
                }
                // Any call that triggers no action clears the active flag. This includes hover
                // moves and the reset call made by the close handler.
                if (!DoAction)
                {
                    this.MyDropDownActive = false;
                }
            }
        }
        /// <summary>
        /// EditingCell shows buttons only in edit mode when the column's style is DropDown; for
        /// other styles it behaves like FocusedCell and shows them on the current cell. FocusedRow
        /// shows them on every cell of the current row. Always, and any value not listed, leaves
        /// the result true.
        /// </summary>
        internal bool ShouldDrawButtons()
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            bool ReturnValue = true;
            switch (MyOwningColumn.ButtonStyle.ButtonVisibility)
            {
                case CellButtonVisibility.EditingCell:
                    if (MyOwningColumn.DropDownStyle == DropDownStyles.DropDown)
                    {
                        ReturnValue = IsInEditMode;
                    }
                    else
                    {
                        goto case CellButtonVisibility.FocusedCell;
                    }
                    break;
                case CellButtonVisibility.FocusedCell:
                    ReturnValue = (this.DataGridView.CurrentCell == this);
                    break;
                case CellButtonVisibility.FocusedRow:
                    ReturnValue = (this.DataGridView.CurrentRow == this.OwningRow);
                    break;
                case CellButtonVisibility.Always:
                    break;
            }
            return ReturnValue;
        }
        /// <summary>
        /// Example with cell bounds (100,40,120,22), a zero ButtonSize and the button on the right
        /// in a left-to-right grid. The client area becomes (102,41,116,19). The button is 16 wide
        /// because 19 &gt; 16, and 19 high, so the up rectangle is (202,41,16,19). The text area
        /// shrinks to 100 wide, and EntryRectangle ends up as (103,41,96,19).
        /// </summary>
        internal void PositionCellElements(Graphics MyGraphics, Rectangle MyCellBounds)
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;

            //Sizes
            int MinimumButtonImageOrGlyphWidth = 16;

            Rectangle ButtonClientRectangle=MyCellBounds;
            Rectangle ControlClientRectangle=MyCellBounds;

            ControlClientRectangle.Inflate(-2, -1);
            ControlClientRectangle.Height -= 1;
            ButtonClientRectangle.Inflate(-2, -1);
            ButtonClientRectangle.Height -= 1;

            Size ComboButtonImageSize = Size.Empty;

            // A positive ButtonSize.Height is used only when it is smaller than the client height;
            // otherwise the button fills the client height.
            if (MyOwningColumn.ButtonStyle.ButtonSize.Height > 0)
            {
                if (ControlClientRectangle.Height > MyOwningColumn.ButtonStyle.ButtonSize.Height)
                {
                    ComboButtonImageSize.Height = MyOwningColumn.ButtonStyle.ButtonSize.Height;
                }
                else
                {
                    ComboButtonImageSize.Height = ControlClientRectangle.Height;
                }
            }
            else
            {
                ComboButtonImageSize.Height = ControlClientRectangle.Height;
            }
            
            // A positive ButtonSize.Width is used when the client height exceeds it, otherwise the
            // client height is used. A zero width falls back to 16, or to the client height when
            // that is 16 or less.
            if (MyOwningColumn.ButtonStyle.ButtonSize.Width > 0)
            {
                if (ControlClientRectangle.Height > MyOwningColumn.ButtonStyle.ButtonSize.Width)
                {
                    ComboButtonImageSize.Width = MyOwningColumn.ButtonStyle.ButtonSize.Width;
                }
                else
                {
                    ComboButtonImageSize.Width = ControlClientRectangle.Height;
                }
            }
            else if(ControlClientRectangle.Height>MinimumButtonImageOrGlyphWidth)
            {
                ComboButtonImageSize.Width = MinimumButtonImageOrGlyphWidth;
            }
            else
            {
                ComboButtonImageSize.Width = ControlClientRectangle.Height;
            }
            LLComboBoxButton MyComboBoxButton = MyOwningColumn.ButtonStyle;
            // This measured text-and-image size is only used to widen drop-down buttons whose
            // content needs more room than the computed button width.
            Size TextImageContentSize = MyComboBoxButton.TextStyle.CalculateTextImageContentSize(MyGraphics, MyComboBoxButton.ForegroundImageStyle.RealImageSize, DataGridView.RightToLeft);
            //Now we Have the Basic Size...
            //Now we need to know the Height of the Content To determine the true button size...
            Size TrueButtonSize = new Size(ComboButtonImageSize.Width, ComboButtonImageSize.Height);

            if (MyComboBoxButton.ButtonType == LLComboBoxButtonTypes.DropDown)
            {
                if (TrueButtonSize.Width < TextImageContentSize.Width)
                {
                    TrueButtonSize.Width = TextImageContentSize.Width;
                }
            }
            //Now ModifyPositions..
            if ((MyComboBoxButton.ButtonPosition == LeftRightAlignment.Left && this.DataGridView.RightToLeft == RightToLeft.No)
                || (MyComboBoxButton.ButtonPosition == LeftRightAlignment.Right && this.DataGridView.RightToLeft == RightToLeft.Yes))
            {
                // A spin button splits its height, with the up half taking Height/2 and the down
                // half the remainder; a height of 19 gives halves of 9 and 10. Both halves are
                // centred vertically as a pair.
                if (MyComboBoxButton.ButtonType == LLComboBoxButtonTypes.Spin)
                {
                    this.MyButtonState.UpRectangle = new Rectangle(new Point(
                                                        ControlClientRectangle.Location.X,
                                                        ((ControlClientRectangle.Size.Height - TrueButtonSize.Height) / 2) + ControlClientRectangle.Location.Y),
                                                    new Size(TrueButtonSize.Width, TrueButtonSize.Height / 2));
                    this.MyButtonState.DownRectangle = new Rectangle(new Point(
                                                        ControlClientRectangle.Location.X,
                                                        ((ControlClientRectangle.Size.Height - TrueButtonSize.Height) / 2) + ControlClientRectangle.Location.Y + (TrueButtonSize.Height / 2)),
                                                    new Size(TrueButtonSize.Width, TrueButtonSize.Height - (TrueButtonSize.Height / 2)));
                }
                else
                {
                    this.MyButtonState.UpRectangle = new Rectangle(new Point(
                                                ControlClientRectangle.Location.X,
                                                ((ControlClientRectangle.Size.Height - TrueButtonSize.Height) / 2) + ControlClientRectangle.Location.Y),
                                                TrueButtonSize);
                }
                // On the left side, the text area loses the button width and moves right by the
                // same amount, so the entry area starts just after the button.
                ControlClientRectangle.Size = new Size(ControlClientRectangle.Size.Width - TrueButtonSize.Width, ControlClientRectangle.Size.Height);
                ControlClientRectangle.Location = new Point(ControlClientRectangle.Location.X + TrueButtonSize.Width, ControlClientRectangle.Location.Y);

                //Shift The Cell Entry Porttion
                ButtonClientRectangle.Size = new Size(ControlClientRectangle.Width, ButtonClientRectangle.Size.Height);
                ButtonClientRectangle.Location = new Point(ControlClientRectangle.Location.X, ButtonClientRectangle.Location.Y);
            }
            else
            {
                if (MyComboBoxButton.ButtonType == LLComboBoxButtonTypes.Spin)
                {
                    this.MyButtonState.UpRectangle = new Rectangle(new Point(
                                                        ControlClientRectangle.Location.X + ControlClientRectangle.Size.Width - TrueButtonSize.Width,
                                                        ((ControlClientRectangle.Size.Height - TrueButtonSize.Height) / 2) + ControlClientRectangle.Location.Y),
                                                    new Size(TrueButtonSize.Width, TrueButtonSize.Height / 2));
                    this.MyButtonState.DownRectangle = new Rectangle(new Point(
                                                        ControlClientRectangle.Location.X + ControlClientRectangle.Size.Width - TrueButtonSize.Width,
                                                        ((ControlClientRectangle.Size.Height - TrueButtonSize.Height) / 2) + ControlClientRectangle.Location.Y + (TrueButtonSize.Height / 2)),
                                                    new Size(TrueButtonSize.Width, TrueButtonSize.Height - (TrueButtonSize.Height / 2)));
                }
                else
                {
                    this.MyButtonState.UpRectangle = new Rectangle(new Point(
                                                ControlClientRectangle.Location.X + ControlClientRectangle.Size.Width - TrueButtonSize.Width,
                                                ((ControlClientRectangle.Size.Height - TrueButtonSize.Height) / 2) + ControlClientRectangle.Location.Y),
                                                TrueButtonSize);
                }
                // On the right side, only the width shrinks, because the button sits past the end
                // of the text area.
                ControlClientRectangle.Size = new Size(ControlClientRectangle.Size.Width - TrueButtonSize.Width, ControlClientRectangle.Size.Height);
                //Shift The Cell Entry Porttion
                ButtonClientRectangle.Size = new Size(ControlClientRectangle.Width, ButtonClientRectangle.Size.Height);
            }
            //Now set For the Button Style..
            MyComboBoxButton.MyBorderStyle.BorderShape = new BorderShape(Common.BorderShapes.None, Common.BorderShapes.None, Common.BorderShapes.None, Common.BorderShapes.None);

            //Set Appearnace of the Text of the Cell Content...
            this.EntryRectangle = new Rectangle(new Point(ButtonClientRectangle.Location.X + 1, ButtonClientRectangle.Location.Y), new Size(ButtonClientRectangle.Size.Width - 4, ButtonClientRectangle.Size.Height));
        }
        #endregion

        #region Internal Methods
        /// <summary>
        /// The drop-down object belongs to the column and is shared by all its cells, so it is
        /// resized and moved for this cell on every open. It needs an EntryRectangle from a prior
        /// layout. RowsToView is the smaller of MaxDropDownItems and the drop-down's row count.
        /// </summary>
        public void ShowDropDown()
        {
            RichDataGridViewRichComboColumn MyOwningColumn=(RichDataGridViewRichComboColumn)this.OwningColumn;
            LLRichComboBoxDropDown MyRichDropDown = MyOwningColumn.MyRichDropDown;
            Rectangle MyEntryRectangle = EntryRectangle;
            int RowsToView;
            if (MyOwningColumn.MaxDropDownItems > MyRichDropDown.DataGridView.Rows.Count)
            {
                RowsToView = MyRichDropDown.DataGridView.Rows.Count;
            }
            else
            {
                RowsToView = MyOwningColumn.MaxDropDownItems;
            }
            //This Section Takes Care of the Appearance of the Drop Down to match the OwningColumn...
            //First We Calculate the Height of the DropDownBox...
            if (MyRichDropDown.DataGridView.Rows.Count == 0)
            {
                // With no rows, the popup is as tall as the entry area plus any visible header and
                // footer.
                MyRichDropDown.Height = MyEntryRectangle.Height + (MyRichDropDown.HeaderStyle.Visible ? MyRichDropDown.HeaderStyle.Height : 0) + (MyRichDropDown.FooterStyle.Visible ? MyRichDropDown.FooterStyle.Height : 0);
            }
            else
            {
                if (MyOwningColumn.DropDownSize.Height == 0)
                {
                    // With automatic height, 5 rows of 22 pixels and a visible 20-pixel header
                    // with no footer give 5*22 + 2 + 20 = 132.
                    int iRowHeight=MyRichDropDown.DataGridView.RowTemplate.Height; 
                    //Next Calculate Height based on number of drop downitems and all rows....
                    MyRichDropDown.Height = (RowsToView * iRowHeight)+2 + (MyRichDropDown.HeaderStyle.Visible ? MyRichDropDown.HeaderStyle.Height : 0) + (MyRichDropDown.FooterStyle.Visible ? MyRichDropDown.FooterStyle.Height : 0);
                }
                else
                {
                    MyRichDropDown.Height = MyOwningColumn.DropDownSize.Height;
                }
            }

            // With automatic width, the popup matches the sum of the visible column widths, plus
            // the scroll bar width and 3 when more rows exist than are shown. Example: columns of
            // 80 and 120, 12 rows with 8 shown and a 17-pixel scroll bar give 200 + 17 + 3 = 220.
            // With no visible columns it keeps the entry width.
            if (MyOwningColumn.DropDownSize.Width == 0)
            {
                MyRichDropDown.Width = MyEntryRectangle.Width;
                int MyVisibleColumnsWidth = 0;
                foreach (DataGridViewColumn MyColumn in MyRichDropDown.DataGridView.Columns)
                {
                    if (MyColumn.Visible)
                    {
                        MyVisibleColumnsWidth += MyColumn.Width;
                    }
                }
                if (MyVisibleColumnsWidth > 0)
                {
                    MyRichDropDown.Width += MyVisibleColumnsWidth + (MyRichDropDown.DataGridView.Rows.Count > RowsToView ? SystemInformation.VerticalScrollBarWidth + 3 : 0) - MyEntryRectangle.Width;
                }
            }
            else
            {
                MyRichDropDown.Width = MyOwningColumn.DropDownSize.Width;
            }
            Point MyScreenLocation;
            // When the button is on the screen right, the popup's left edge lines up with the
            // entry's left edge; otherwise its right edge lines up with the entry's right edge. In
            // both cases the popup sits just below the entry and is then pulled back onto the
            // screen.
            if (this.RtlTranslateLeftRight(MyOwningColumn.ButtonStyle.ButtonPosition) == LeftRightAlignment.Right)
            {
                //Show Drop DOwn Aligned To The Left
                MyScreenLocation = DataGridView.PointToScreen(new Point(MyEntryRectangle.Left, MyEntryRectangle.Bottom));
                MyScreenLocation = this.UpdateScreenLocation(MyScreenLocation, MyRichDropDown.Size);
                MyRichDropDown.Location = MyScreenLocation;
            }
            else
            {
                //Show Drop DOwn Aligned To The Right
                MyScreenLocation = DataGridView.PointToScreen(new Point(MyEntryRectangle.Right, MyEntryRectangle.Bottom));
                MyScreenLocation = UpdateScreenLocation(new Point(MyScreenLocation.X - MyRichDropDown.Width, MyScreenLocation.Y), MyRichDropDown.Size);
                MyRichDropDown.Location = MyScreenLocation;
            }
            //Now Reset the Selection to the Current DataGridViewValue
            this.SetRichDropDownValue();
            //Store the Last Selected Index for Later
            MyLastSelectedIndex = (MyRichDropDown.DataGridView.SelectedRows.Count > 0) ? MyRichDropDown.DataGridView.SelectedRows[0].Index : -1;
            //Now Show the Window..
            MyDropDownContainer = new KDropDownContainer();
            DropDownShadowTypes ShadowTypes = MyOwningColumn.DropDownShadowType;
            switch (ShadowTypes)
            {
                case DropDownShadowTypes.None:
                    MyDropDownContainer.ShadowType = DropDownShadowType.None;
                    break;
                case DropDownShadowTypes.Rounded:
                    MyDropDownContainer.ShadowType = DropDownShadowType.Rounded;
                    break;
                case DropDownShadowTypes.System:
                    MyDropDownContainer.ShadowType = DropDownShadowType.System;
                    break;
            }
            MyDropDownContainer.RegionPath = MyRichDropDown.RegionPath;
            // Both handlers are attached on every open and detached in the close handler, so each
            // open must be followed by a close to avoid duplicate handling.
            MyRichDropDown.DataGridView.CellMouseClick += DataGridView_CellMouseClick;
            MyRichDropDown.DataGridView.KeyDown += new KeyEventHandler(DataGridView_KeyDown);
            MyDropDownContainer.DropDownClosed += MyDropDownContainer_DropDownClosed;
            MyDropDownContainer.ShowDropDown(MyRichDropDown, MyRichDropDown.Location, 255);
            // After showing, the recorded row is reselected and scrolled to the top of the view.
            // An index beyond the row count clears the selection instead. With nothing recorded,
            // the list is scrolled to row 0 and left with no row selected.
            if (MyLastSelectedIndex > -1)
            {
                if (MyLastSelectedIndex < MyRichDropDown.DataGridView.Rows.Count)
                {
                    MyRichDropDown.DataGridView.Rows[MyLastSelectedIndex].Selected = true;
                    MyRichDropDown.DataGridView.FirstDisplayedScrollingRowIndex = MyLastSelectedIndex;
                }
                else
                {
                    MyRichDropDown.DataGridView.ClearSelection();
                    if (MyRichDropDown.DataGridView.Rows.Count > 0)
                    {
                        MyRichDropDown.DataGridView.FirstDisplayedScrollingRowIndex = 0;
                    }
                }
            }
            else
            {
                if (MyRichDropDown.DataGridView.Rows.Count > 0)
                {
                    MyRichDropDown.DataGridView.Rows[0].Selected = true;
                    MyRichDropDown.DataGridView.FirstDisplayedScrollingRowIndex = 0;
                    MyRichDropDown.DataGridView.Rows[0].Selected = false;
                }
            }
            // The drop-down grid gets focus so that the Return key reaches DataGridView_KeyDown;
            // the active flag is set only after the popup is fully shown.
            MyRichDropDown.DataGridView.Focus();
            MyDropDownActive = true;
        }
        /// <summary>
        /// Clicks on data rows only: header clicks report a RowIndex of -1. The new value is read
        /// from the drop-down's current row, not from e.RowIndex. Assigning Value goes through
        /// SetValue, which refreshes the selection row and any editing control text.
        /// </summary>
        void DataGridView_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            LLRichComboBoxDropDown MyRichDropDown = MyOwningColumn.MyRichDropDown;
            if (MyRichDropDown.Visible && e.RowIndex > -1)
            {
                this.Value = GetRichDropDownValue();
                MyDropDownContainer.CloseDropDown();
                MyDropDownActive = false;
            }
        }
        /// <summary>
        /// Only Return is handled, and only while the drop-down is visible. The value is written
        /// only when the current row differs from the one recorded at open time, but the popup
        /// closes either way, and Handled keeps the drop-down grid from processing the key further.
        /// </summary>
        void DataGridView_KeyDown(object sender, KeyEventArgs e)
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            LLRichComboBoxDropDown MyRichDropDown = MyOwningColumn.MyRichDropDown;
            switch (e.KeyCode)
            {
                case Keys.Return:
                    if (MyRichDropDown.Visible)
                    {
                        int NewSelectedRow = MyRichDropDown.DataGridView.CurrentRow != null ? MyRichDropDown.DataGridView.CurrentRow.Index : -1;
                        if (NewSelectedRow != this.MyLastSelectedIndex)
                        {
                            this.Value = GetRichDropDownValue();
                        }
                        MyDropDownContainer.CloseDropDown();
                        e.Handled = true;
                    }
                    break;
                default:
                    break;
            }
        }
        /// <summary>
        /// Moves the popup so that it stays on the screen showing the host grid. Each edge test
        /// uses the original point. Example: a screen right edge at 1920, an X of 1850 and a width
        /// of 200 give a new X of 1720.
        /// </summary>
        private Point UpdateScreenLocation(Point MyPoint, Size MySize)
        {
            Point MyNewPoint = new Point(MyPoint.X, MyPoint.Y);
            Screen MyScreen = Screen.FromControl(this.DataGridView);
            if ((MyPoint.X + MySize.Width) > MyScreen.Bounds.Right)
            {
                MyNewPoint.X = MyScreen.Bounds.Right - MySize.Width; ;
            }
            if (MyScreen.Bounds.Left > MyPoint.X)
            {
                MyNewPoint.X = MyScreen.Bounds.Left;
            }
            if ((MyPoint.Y + MySize.Height) > MyScreen.Bounds.Bottom)
            {
                MyNewPoint.Y = MyScreen.Bounds.Bottom - MySize.Height;
            }
            if (MyScreen.Bounds.Top > MyPoint.Y)
            {
                MyNewPoint.Y = MyScreen.Bounds.Top;
            }

            return MyNewPoint;
        }
        /// <summary>
        /// Cleans up after a popup closes. It disposes the container, detaches the handlers added
        /// in ShowDropDown, hides the drop-down and adds it back to the host grid's Controls.
        /// Calling CheckButtonStates with Point.Empty and no press returns the button states to
        /// normal and clears the active flag before the cell repaints.
        /// </summary>
        void MyDropDownContainer_DropDownClosed(object sender, EventArgs e)
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            LLRichComboBoxDropDown MyRichDropDown = MyOwningColumn.MyRichDropDown;
            MyDropDownContainer.Dispose();
            MyDropDownContainer = null;
            MyRichDropDown.DataGridView.CellMouseClick -= DataGridView_CellMouseClick;
            MyRichDropDown.DataGridView.KeyDown -= DataGridView_KeyDown;
            MyOwningColumn.MyRichDropDown.Visible = false;
            this.DataGridView.Controls.Add(MyRichDropDown);
            this.CheckButtonStates(Point.Empty, false);
            this.DataGridView.InvalidateCell(this);
        }

        /// <summary>
        /// Returns the ValueColumn cell of the drop-down's current row. It returns null when there
        /// is no current row or no ValueColumn, and that null is then stored as the cell's Value.
        /// </summary>
        private object GetRichDropDownValue()
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            LLRichComboBoxDropDown MyRichDropDown = MyOwningColumn.MyRichDropDown;
            if (MyRichDropDown.DataGridView.CurrentRow != null && MyOwningColumn.ValueColumn != null)
            {
                return MyRichDropDown.DataGridView.CurrentRow.Cells[MyOwningColumn.ValueColumn.Index].Value;
            }
            else
            {
                return null;
            }
        }
        /// <summary>
        /// Selects the first drop-down row whose value text equals this cell's value text, so an
        /// int 5 matches a string "5". If no row matches, the existing selection is left as it is.
        /// Only a null or DBNull value, or a missing ValueColumn or DisplayColumn, clears it.
        /// </summary>
        private void SetRichDropDownValue()
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            LLRichComboBoxDropDown MyRichDropDown = MyOwningColumn.MyRichDropDown;
            if (this.Value != null && this.Value != DBNull.Value && MyOwningColumn.ValueColumn != null && MyOwningColumn.DisplayColumn != null)
            {
                object CellValue;
                foreach (DataGridViewRow Row in MyRichDropDown.DataGridView.Rows)
                {
                    CellValue = Row.Cells[MyOwningColumn.ValueColumn.Index].Value;
                    if (CellValue != null && CellValue != DBNull.Value)
                    {
                        if (this.Value.ToString() == CellValue.ToString())
                        {
                            Row.Selected = true;
                            break;
                        }
                    }
                }
            }
            else
            {
                MyRichDropDown.DataGridView.ClearSelection();
            }
        }
        /// <summary>
        /// Returns the DisplayColumn cell's text for the given row. It returns an empty string for
        /// a null row or for a null or DBNull cell, and that is why unmatched keys format as blank.
        /// </summary>
        internal string GetRichDropDownString(DataGridViewRow MyRow)
        {
            string ReturnValue = string.Empty;
            if (MyRow != null)
            {
                RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
                object CellValue = MyRow.Cells[MyOwningColumn.DisplayColumn.Index].Value;
                if (CellValue != null && CellValue != System.DBNull.Value)
                {
                    ReturnValue = CellValue.ToString();
                }
            }
            return ReturnValue;
        }
        /// <summary>
        /// Does a linear scan of the drop-down rows and returns the first one whose value text
        /// equals MyValue's text. Example: a value of 7 matches a row whose value cell holds "7".
        /// Returns null when the cell has no owning column yet, when the value is null or DBNull,
        /// when either key column is missing, or when no row matches.
        /// </summary>
        internal DataGridViewRow GetRowFromValue(object MyValue)
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            if (MyOwningColumn != null)
            {
                LLRichComboBoxDropDown MyRichDropDown = MyOwningColumn.MyRichDropDown;
                if (MyValue != null && MyValue != System.DBNull.Value && MyOwningColumn.ValueColumn != null && MyOwningColumn.DisplayColumn != null)
                {
                    object CellValue;
                    foreach (DataGridViewRow Row in MyRichDropDown.DataGridView.Rows)
                    {
                        CellValue = Row.Cells[MyOwningColumn.ValueColumn.Index].Value;
                        if (CellValue != null && CellValue != System.DBNull.Value)
                        {
                            if (MyValue.ToString() == CellValue.ToString())
                            {
                                return Row;
                            }
                        }
                    }
                }
            }
            return null;
        }
        /// <summary>
        /// Steps the selection one row through the drop-down grid and writes that row's key to
        /// Value. With no current match, the step is forced forward, so -1 becomes row 0. At either
        /// end the row stays put, but its value is still assigned again: with 3 rows and the
        /// selection at index 2, stepping forward keeps index 2. Does nothing when the drop-down
        /// has no rows.
        /// </summary>
        private void ChangeSelection(bool increment)
        {
            RichDataGridViewRichComboColumn MyOwningColumn = (RichDataGridViewRichComboColumn)this.OwningColumn;
            LLRichComboBoxDropDown MyRichDropDown = MyOwningColumn.MyRichDropDown;
            if (MyRichDropDown.DataGridView.Rows.Count > 0)
            {
                int CurrentRow = this.MySelectionRow == null ? -1 : this.MySelectionRow.Index;
                if (CurrentRow == -1)
                {
                    increment = true;
                }
                if (increment && CurrentRow < MyRichDropDown.DataGridView.Rows.Count - 1)
                {
                    this.MySelectionRow = MyRichDropDown.DataGridView.Rows[CurrentRow + 1];
                }
                else if (!increment && CurrentRow > 0)
                {
                    this.MySelectionRow = MyRichDropDown.DataGridView.Rows[CurrentRow - 1];
                }
                this.Value = MySelectionRow.Cells[MyOwningColumn.ValueColumn.Index].Value;
            }
        }
        #endregion
    }
}
