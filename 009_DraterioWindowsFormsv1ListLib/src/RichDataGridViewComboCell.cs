/*
 * A DataGridView cell that shows a lookup into the owning column's shared list box. The stored
 * value is an index, key or item value, chosen by the column's ComboValueType, or an object[] of
 * these for checked-list mode, and the cell paints the matching item's text and optional image.
 * SetValue resolves the value into MySelectionList, which painting and spin stepping read.
 * PositionCellElements derives the button rectangles and EntryRectangle from the cell bounds, so
 * it must run before painting, content bounds, editing-control placement or the pop-up read them.
 * Mouse events go to CheckButtonStates, which either opens the shared list box in a
 * KDropDownContainer or steps the selection; list box handlers hooked while the pop-up is open
 * write back to Value and are unhooked on close.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Xml.Serialization;
using System.Collections.Generic;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    #region RichDataGrid ComboCell
    /// <summary>
    /// Text box cell behaviour is reused for editing, but formatting, painting and mouse handling
    /// are replaced; nearly every member casts OwningColumn to RichDataGridViewComboColumn without
    /// a check, so the cell only works inside that column type.
    /// </summary>
    internal class RichDataGridViewComboCell : DataGridViewTextBoxCell
    {

        #region Variables

        /// <summary>
        /// Text area left once the button is carved out of the cell, in DataGridView client
        /// coordinates; each PositionCellElements call rewrites it, and painting, GetContentBounds,
        /// PositionEditingControl and ShowDropDown read the latest result.
        /// </summary>
        internal Rectangle EntryRectangle = Rectangle.Empty;
        
        /// <summary>
        /// True from just before the pop-up is shown until its DropDownClosed handler runs; a press
        /// on the drop-down button while it is set clears it instead of opening again, and
        /// OnMouseLeave keeps the button states while it is set.
        /// </summary>
        private bool MyDropDownActive;
        private bool MyKeyEntry;
        /// <summary>
        /// Pop-up host created anew by each ShowDropDown call and disposed and set to null when it
        /// closes; the Return and click handlers close it through this reference.
        /// </summary>
        private KDropDownContainer MyDropDownContainer;
        /// <summary>
        /// Holds the up and down button rectangles and their visual states; for a drop-down button
        /// only the up rectangle is assigned, while a spin button uses both halves.
        /// </summary>
        private LLRichDataGridViewCellButtonState MyButtonState = new LLRichDataGridViewCellButtonState();
        private Rectangle MyImageRectangle = Rectangle.Empty;        
        /// <summary>
        /// List box selection taken when the pop-up opens, so the Return handler writes a value
        /// back only when the selection has moved since then.
        /// </summary>
        private int MyLastSelectedIndex = -1;
        /// <summary>
        /// Items resolved from the current value by SetValue: one entry in Standard mode, one per
        /// array element otherwise, and null wherever a lookup finds no item.
        /// </summary>
        private List<LLListBoxItem> MySelectionList = new List<LLListBoxItem>();

        #endregion

        public RichDataGridViewComboCell()
            : base()
        {
        }

        #region Properties

        public override Type FormattedValueType
        {
            get
            {
                return typeof(object);
            }
        }

        public override Type EditType
        {
            get
            {
                return typeof(RichDataGridViewComboEditingControl);
            }
        }

        /// <summary>
        /// New rows start as DBNull, which GetListBoxString turns into an empty editing text.
        /// </summary>
        public override object DefaultNewRowValue
        {
            get
            {
                return System.DBNull.Value;
            }
        }

        public override Type ValueType
        {
            get
            {
                return typeof(object);
            }
        }

        #endregion       

        #region Methods

        #region Accessibility

        /// <summary>
        /// In Combo mode the single value is looked up and the found item's Value is returned as
        /// text. If that misses, or the mode is not Combo, an object[] value becomes the texts of
        /// its items joined by CheckedDisplaySeparator, and any other value yields an empty string.
        /// Example in SelectedIndex mode with items Red, Green, Blue and separator ", ": the value
        /// {2, 0} formats as "Blue, Red".
        /// </summary>
        protected override object GetFormattedValue(object value, int rowIndex, ref System.Windows.Forms.DataGridViewCellStyle cellStyle, System.ComponentModel.TypeConverter valueTypeConverter, System.ComponentModel.TypeConverter formattedValueTypeConverter, System.Windows.Forms.DataGridViewDataErrorContexts context)
        {

            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;
            LLListBoxItem MyListBoxItem;

            if (MyListBox.ListBoxType == ListBoxTypes.Combo)
            {
                
                // The lookup uses the value being formatted, not the cell's Value property.
                MyListBoxItem = GetListBoxItem(value);

                if (MyListBoxItem != null)
                {
                    return MyListBoxItem.Value == null || MyListBoxItem.Value == DBNull.Value ? string.Empty : MyListBoxItem.Value.ToString();
                }
                
            }

            string MyValue = string.Empty;

            // Each array element is resolved by the same three rules as GetListBoxItem; elements
            // that match nothing add no text but still count as positions.
            if (value is object[])
            {                    
                int MyLoopIndex = 0;
                foreach (object MyObject in (object[]) value)
                {
                    MyListBoxItem = null;
                    switch (MyOwner.ComboValueType)
                    {
                        case ComboValueTypes.SelectedIndex:
                            if (MyObject is int && ((int) MyObject) > -1 && MyListBox.Items.Count > ((int) MyObject))
                            {
                                MyListBoxItem = MyListBox.Items[(int)MyObject];
                            }
                            break;
                        case ComboValueTypes.SelectedKey:
                            MyListBoxItem = GetListBoxItemFromKey(MyObject);
                            break;
                        case ComboValueTypes.SelectedValue:
                            MyListBoxItem = GetListBoxItemFromValue(MyObject);
                            break;
                    }
                    if(MyListBoxItem != null)
                    {
                        MyValue += MyListBoxItem.Value == null || MyListBoxItem.Value == DBNull.Value ? string.Empty : MyListBoxItem.Value.ToString();
                    }
                    
                    // The separator follows every element except the last, whether or not that
                    // element matched, so {5, 0} against three items formats as ", Red".
                    if (((object[]) value).Length > MyLoopIndex + 1)
                    {
                        MyValue += MyOwner.CheckedDisplaySeparator;
                    }
                    
                    MyLoopIndex++;
                }                    
            }
            return MyValue;

        }

        /// <summary>
        /// The base stores the value first; then MySelectionList is rebuilt from it so painting and
        /// ChangeSelection see the new items. While the cell is being edited, the editing control's
        /// text is also replaced by GetListBoxString, with SuspendTextChange raised only around
        /// that assignment.
        /// </summary>
        protected override bool SetValue(int rowIndex, object value)
        {
            
            bool retval = base.SetValue(rowIndex, value);

            if (OwningColumn is RichDataGridViewComboColumn)
            {
                // Cleared before the rebuild so no items from the previous value remain; in
                // checked mode a value that is not an object[] leaves the list empty.
                MySelectionList.Clear();

                RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;

                if (MyOwner != null)
                {
                    LLListBox MyListBox = MyOwner.MyListBox;

                    if (MyOwner.ComboBoxType == ListBoxTypes.Standard)
                    {
                        // Standard mode always stores exactly one entry, which is null when the
                        // value matches no item.
                        MySelectionList.Add(GetListBoxItem(value));
                    }
                    else
                    {
                        if (value is object[])
                        {
                            foreach (object MyValue in (object[])value)
                            {
                                MySelectionList.Add(GetListBoxItem(MyValue));
                            }

                        }
                    }
                    
                }

            }

            // DataGridView.EditingControl is cast to this cell's editing type, so it is only
            // touched while this cell is in edit mode.
            if (IsInEditMode)
            {
                RichDataGridViewComboEditingControl MyControl = (RichDataGridViewComboEditingControl)DataGridView.EditingControl;

                MyControl.SuspendTextChange = true;
                MyControl.Text = GetListBoxString();
                MyControl.SuspendTextChange = false;

            }

            return retval;
        }

        /// <summary>
        /// Lays the cell out at its current display rectangle and returns EntryRectangle relative
        /// to the cell's top-left corner. Example: a cell at (100,40) sized 120x22 with a 16-pixel
        /// right button gives EntryRectangle (103,41,96,19), so the content bounds are (3,1,96,19).
        /// </summary>
        protected override Rectangle GetContentBounds(Graphics graphics, DataGridViewCellStyle cellStyle, int rowIndex)
        {
            
            Rectangle MyCellBounds = DataGridView.GetCellDisplayRectangle(OwningColumn.Index, rowIndex, false);

            PositionCellElements(graphics, MyCellBounds);

            return new Rectangle(EntryRectangle.X - MyCellBounds.X, EntryRectangle.Y - MyCellBounds.Y, EntryRectangle.Width, EntryRectangle.Height);

        }

        /// <summary>
        /// When EditingPanelPlacement.PlaceWithoutPanel returns true, nothing else is done here.
        /// Otherwise the editing panel is placed over EntryRectangle, not the full cell, so the
        /// button stays visible and clickable beside the editing control.
        /// </summary>
        public override void PositionEditingControl(bool setLocation, bool setSize, Rectangle cellBounds, Rectangle cellClip, DataGridViewCellStyle cellStyle, bool singleVerticalBorderAdded, bool singleHorizontalBorderAdded, bool isFirstDisplayedColumn, bool isFirstDisplayedRow)
        {
            

            if (EditingPanelPlacement.PlaceWithoutPanel(DataGridView, EntryRectangle))
            	return;
            Rectangle MyPanelLocation = PositionEditingPanel(EntryRectangle, cellClip, cellStyle, singleVerticalBorderAdded, singleHorizontalBorderAdded, isFirstDisplayedColumn, isFirstDisplayedRow);

            // The control fills the panel from the panel's own origin; its bounds are read back
            // because it may not take the requested height.
            DataGridView.EditingControl.Bounds = new Rectangle(Point.Empty, MyPanelLocation.Size);

            Rectangle MyEditingControlBounds = DataGridView.EditingControl.Bounds;
            if(MyEditingControlBounds.Height != MyPanelLocation.Height)
            {
                // When the control keeps a different height, it is centred vertically in the
                // panel: a 19-pixel panel with a 17-pixel control puts the control at y = (19 -
                // 17) / 2 = 1.
                DataGridView.EditingControl.Bounds = new Rectangle(new Point(0, (MyPanelLocation.Height - DataGridView.EditingControl.Bounds.Height) / 2), MyPanelLocation.Size);
            }
            
            
            // A transparent cell background is swapped for the system window colour on the panel,
            // so the area behind the editing control is painted opaquely.
            if (cellStyle.BackColor == Color.Transparent)
            {
                DataGridView.EditingPanel.BackColor = SystemColors.Window;
            }
        }

        public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
        {
            base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);
        }

        #endregion

        #region Rendering

        /// <summary>
        /// Only the border comes from the base class. When buttons are visible, the layout is
        /// recomputed for these exact bounds and the column's button style draws them; the
        /// foreground then goes into EntryRectangle, or into the whole cell when no buttons are
        /// shown.
        /// </summary>
        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates cellState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;

            PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);

            if (ShouldDrawButtons())
            {
                PositionCellElements(graphics, cellBounds);
                LLRichDataGridViewComboButton MyButtonStyle = MyOwner.ButtonStyle;

                // The button style object belongs to the column and serves every cell, so its
                // rectangles and states are overwritten from this cell's MyButtonState just before
                // each draw.
                MyButtonStyle.MyButtonRectangle = MyButtonState.UpRectangle;
                MyButtonStyle.MyButtonRectangle2 = MyButtonState.DownRectangle;
                MyButtonStyle.MyControlState = MyButtonState.UpControlState;
                MyButtonStyle.MyControlState2 = MyButtonState.DownControlState;
                MyButtonStyle.DrawButton(graphics);
                                                
            }
            DrawCellForeground(graphics, ShouldDrawButtons() ? EntryRectangle : cellBounds, false, false);

        }

        /// <summary>
        /// Draws the selected content into the given bounds for screen or print output. In Combo
        /// mode only the first entry of MySelectionList is drawn; otherwise, when Value is an
        /// object[], each resolved item is drawn in turn, each taking its measured width from the
        /// remaining area. forceIconDraw lifts the rule that hides the icon of a partly scrolled
        /// first column.
        /// </summary>
        internal void DrawCellForeground(Graphics graphics, Rectangle cellBounds, bool printing, bool forceIconDraw)
        {

            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;

            if (MyListBox.ListBoxType == ListBoxTypes.Combo)
            {

                LLListBoxItem MyListBoxItem = MySelectionList.Count > 0 ? MySelectionList[0] : null;
                if (MyListBoxItem != null)
                {
                    Rectangle MyBounds = cellBounds;

                    // Without buttons, or when printing, the bounds are the raw cell, so they are
                    // shrunk one pixel per side, lose one more pixel of height and shift one pixel
                    // right: (100,40,120,22) becomes (102,41,118,19).
                    if (printing || !ShouldDrawButtons())
                    {
                        MyBounds = cellBounds;
                        MyBounds.Inflate(-1, -1);
                        MyBounds.Height -= 1;
                        MyBounds.X += 1;
                    }

                    int MyImageIndex = -1;

                    // An image is used only in TextAndImage mode with an ImageList present and an
                    // ImageIndex inside it; otherwise the index stays -1 and the layout reserves
                    // no image space through Size.Empty.
                    if (MyOwner.ComboDisplayType == DisplayTypes.TextAndImage && MyOwner.ImageList != null && MyListBoxItem.ImageIndex > -1 && MyListBoxItem.ImageIndex < MyOwner.ImageList.Images.Count)
                    {
                        MyImageIndex = MyListBoxItem.ImageIndex;
                    }

                    // The text style also belongs to the column, so font, alignment, image
                    // relation and wrapping are set again from this cell's inherited style before
                    // each measurement.
                    MyOwner.TextStyle.Font = InheritedStyle.Font;
                    MyOwner.TextStyle.TextAlign = DataGridViewContentAlignmentToContentAlignment(InheritedStyle.Alignment);
                    MyOwner.TextStyle.TextImageRelation = TextImageRelation.ImageBeforeText;
                    MyOwner.TextStyle.TextWrap = false;
                    
                    // Printing sets compatible text rendering and screen drawing clears it, so the
                    // shared style never carries one mode into the other kind of output.
                    if (printing)
                    {
                        MyOwner.TextStyle.UseCompatibleTextRendering = true;
                    }
                    else
                    {
                        MyOwner.TextStyle.UseCompatibleTextRendering = false;
                    }

                    Draterio.Windows.Forms.v1.Common.RelationItemsRectangles MyTextImageRectangles = MyOwner.TextStyle.CalculateTextImageItemRectangle(graphics, MyListBoxItem.Value.ToString(), MyImageIndex == -1 ? Size.Empty : MyOwner.ImageList.ImageSize, MyBounds, DataGridView.RightToLeft, ContentAlignment.MiddleLeft);

                    if (MyImageIndex > -1)
                    {
                        if (!printing)
                        {
                            // The icon is skipped only when this column is the first displayed
                            // scrolling column, its index is above zero, part of it is scrolled
                            // off to the left, and forceIconDraw is false.
                            if (forceIconDraw || DataGridView.FirstDisplayedScrollingColumnIndex <= 0 || DataGridView.FirstDisplayedScrollingColumnIndex != MyOwner.Index || DataGridView.FirstDisplayedScrollingColumnHiddenWidth <= 0)
                            {
                                MyOwner.ImageList.Draw(graphics, GetImageLocation(MyTextImageRectangles.ImageRectangle, MyOwner.ImageList.ImageSize, ContentAlignment.MiddleLeft), MyImageIndex);
                            }
                        }
                        else
                        {
                            // Print output draws the image bitmap at the computed point, while the
                            // screen path lets the ImageList draw it.
                            graphics.DrawImage(MyOwner.ImageList.Images[MyImageIndex], GetImageLocation(MyTextImageRectangles.ImageRectangle, MyOwner.ImageList.ImageSize, ContentAlignment.MiddleLeft));

                        }

                    }

                    // The text goes into the text rectangle computed alongside the image
                    // rectangle, so text and image do not overlap.
                    MyOwner.TextStyle.PaintWithText(graphics, MyTextImageRectangles.TextRectangle, DataGridView.RightToLeft, MyListBoxItem.Value.ToString());

                }
            }
            else if (Value is object[])
            {
                Rectangle MyBounds = cellBounds;

                if (!ShouldDrawButtons())
                {
                    MyBounds = cellBounds;
                    MyBounds.Inflate(-1, -1);
                    MyBounds.Height -= 1;
                    MyBounds.X += 1;
                }

                int MyLoopIndex = 0;
                string MyValue;
                int MyImageIndex;                
                Draterio.Windows.Forms.v1.Common.RelationItemsRectangles MyTextImageRectangles;
                Size MyContentSize;

                foreach (LLListBoxItem MyListBoxItem in MySelectionList)
                {
                    if (MyListBoxItem != null)
                    {
                        MyValue = MyListBoxItem.Value.ToString();

                        // Each item but the one for the last array element gets the separator
                        // appended, so the drawn pieces read like the formatted string.
                        if (((object[])Value).Length > MyLoopIndex + 1)
                        {
                            MyValue += MyOwner.CheckedDisplaySeparator;
                        }

                        MyImageIndex = -1;

                        if (MyOwner.ComboDisplayType == DisplayTypes.TextAndImage && MyOwner.ImageList != null && MyListBoxItem.ImageIndex > -1 && MyListBoxItem.ImageIndex < MyOwner.ImageList.Images.Count)
                        {
                            MyImageIndex = MyListBoxItem.ImageIndex;
                        }

                        MyOwner.TextStyle.Font = InheritedStyle.Font;
                        MyOwner.TextStyle.TextAlign = DataGridViewContentAlignmentToContentAlignment(InheritedStyle.Alignment);
                        MyOwner.TextStyle.TextImageRelation = TextImageRelation.ImageBeforeText;
                        MyOwner.TextStyle.TextWrap = false;

                        MyTextImageRectangles = MyOwner.TextStyle.CalculateTextImageItemRectangle(graphics, MyValue, MyImageIndex == -1 ? Size.Empty : MyOwner.ImageList.ImageSize, MyBounds, DataGridView.RightToLeft, ContentAlignment.MiddleLeft);

                        if (MyImageIndex > -1)
                        {
                            if (!printing)
                            {
                                MyOwner.ImageList.Draw(graphics, GetImageLocation(MyTextImageRectangles.ImageRectangle, MyOwner.ImageList.ImageSize, ContentAlignment.MiddleLeft), MyImageIndex);
                            }
                            else
                            {
                                graphics.DrawImage(MyOwner.ImageList.Images[MyImageIndex], GetImageLocation(MyTextImageRectangles.ImageRectangle, MyOwner.ImageList.ImageSize, ContentAlignment.MiddleLeft));

                            }

                        }

                        MyOwner.TextStyle.PaintWithText(graphics, MyTextImageRectangles.TextRectangle, DataGridView.RightToLeft, MyValue);

                        // The measured size of each drawn piece is taken off the remaining area.
                        // Example: width 118 with pieces of 40 and 50 leaves 28; a third piece of
                        // 30 is still drawn into those 28 pixels, and then the loop stops because
                        // 28 - 30 <= 0.
                        MyContentSize = MyOwner.TextStyle.CalculateTextImageContentSize(graphics, MyValue, MyImageIndex == -1 ? Size.Empty : MyOwner.ImageList.ImageSize, DataGridView.RightToLeft);

                        if (MyBounds.Width - MyContentSize.Width <= 0)
                        {
                            break;
                        }

                        MyBounds.Width -= MyContentSize.Width;
                        // With right-to-left layout only the width shrinks and X stays put, so the
                        // remaining area keeps its left edge and loses its right part.
                        if(DataGridView.RightToLeft == RightToLeft.No)
                        {
                            MyBounds.X += MyContentSize.Width;
                        }
                    }
                    // Counted outside the null check, so elements that matched no item still
                    // advance the position.
                    MyLoopIndex++;
                }
            }
            
        }

        #endregion

        #region Mouse Events

        /// <summary>
        /// Mouse coordinates arrive relative to the cell; they are moved into DataGridView client
        /// coordinates to match the button rectangles, and the button states are updated before the
        /// base handler runs.
        /// </summary>
        protected override void OnMouseDown(DataGridViewCellMouseEventArgs e)
        {
            // With cutOverflow true the rectangle is only the visible part of the cell; when this
            // column is partly scrolled off, the hidden width is subtracted to recover the true
            // cell origin. Example: visible X 40 with 30 pixels hidden gives origin 10, and a
            // click at e.X 25 maps to 35.
            Point MyPoint = DataGridView.GetCellDisplayRectangle(ColumnIndex, RowIndex, true).Location;

            if (DataGridView.FirstDisplayedScrollingColumnIndex == ColumnIndex && DataGridView.FirstDisplayedScrollingColumnHiddenWidth > 0)
            {
                MyPoint.X -= DataGridView.FirstDisplayedScrollingColumnHiddenWidth;
            }
            MyPoint.X += e.X;
            MyPoint.Y += e.Y;

            CheckButtonStates(MyPoint, e.Button == MouseButtons.Left);

            base.OnMouseDown(e);

        }

        /// <summary>
        /// Uses the same coordinate mapping as OnMouseDown but passes false, so hovering only moves
        /// buttons between the hover and normal states and never triggers an action.
        /// </summary>
        protected override void OnMouseMove(DataGridViewCellMouseEventArgs e)
        {
            Point MyPoint = DataGridView.GetCellDisplayRectangle(ColumnIndex, RowIndex, true).Location;

            if (DataGridView.FirstDisplayedScrollingColumnIndex == ColumnIndex && DataGridView.FirstDisplayedScrollingColumnHiddenWidth > 0)
            {
                MyPoint.X -= DataGridView.FirstDisplayedScrollingColumnHiddenWidth;
            }
            MyPoint.X += e.X;
            MyPoint.Y += e.Y;

            CheckButtonStates(MyPoint, false);

            base.OnMouseMove(e);

        }

        /// <summary>
        /// While the pop-up is open, the button states are left as they are; otherwise both halves
        /// go back to Normal and the cell is repainted.
        /// </summary>
        protected override void OnMouseLeave(int rowIndex)
        {
            if (MyDropDownActive == false)
            {

                bool MyStyleChange = false;
                RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;

                if (MyButtonState.UpControlState != ControlStates.Normal || MyButtonState.UpControlState != ControlStates.Focused)
                {
                    MyButtonState.UpControlState = ControlStates.Normal;
                    MyStyleChange = true;
                }

                if (MyButtonState.DownControlState != ControlStates.Normal || MyButtonState.DownControlState != ControlStates.Focused)
                {
                    MyButtonState.DownControlState = ControlStates.Normal;
                    MyStyleChange = true;
                }

                if (MyStyleChange)
                {
                    DataGridView.InvalidateCell(this);
                }
            }

            base.OnMouseLeave(rowIndex);
        }
        #endregion

        #region Utility

        /// <summary>
        /// Returns the top-left point for an image of the given size aligned inside the rectangle;
        /// centring uses integer division. Example with MiddleLeft, rectangle (102,41,118,19) and a
        /// 16x16 image: top = (19 - 16) / 2 + 41 = 42 and left = 102.
        /// </summary>
        private Point GetImageLocation(Rectangle MyRectangle, Size MyImageSize, ContentAlignment MyImageAlign)
        {
            int MyTopLoc = 0;
            int MyLeftLoc = 0;

            switch (MyImageAlign)
            {
                case ContentAlignment.BottomCenter:
                    MyTopLoc = MyRectangle.Bottom - MyImageSize.Height;
                    MyLeftLoc = (MyRectangle.Width - MyImageSize.Width) / 2 + MyRectangle.Left;
                    break;
                case ContentAlignment.BottomLeft:
                    MyTopLoc = MyRectangle.Bottom - MyImageSize.Height;
                    MyLeftLoc = MyRectangle.Left;
                    break;
                case ContentAlignment.BottomRight:
                    MyTopLoc = MyRectangle.Bottom - MyImageSize.Height;
                    MyLeftLoc = MyRectangle.Right - MyImageSize.Width;
                    break;
                case ContentAlignment.MiddleCenter:
                    MyTopLoc = ((MyRectangle.Height - MyImageSize.Height) / 2) + MyRectangle.Top;
                    MyLeftLoc = ((MyRectangle.Width - MyImageSize.Width) / 2) + MyRectangle.Left;
                    break;
                case ContentAlignment.MiddleLeft:
                    MyTopLoc = ((MyRectangle.Height - MyImageSize.Height) / 2) + MyRectangle.Top;
                    MyLeftLoc = MyRectangle.Left;
                    break;
                case ContentAlignment.MiddleRight:
                    MyTopLoc = ((MyRectangle.Height - MyImageSize.Height) / 2) + MyRectangle.Top;
                    MyLeftLoc = MyRectangle.Right - MyImageSize.Width;
                    break;
                case ContentAlignment.TopCenter:
                    MyTopLoc = MyRectangle.Top;
                    MyLeftLoc = ((MyRectangle.Width - MyImageSize.Width) / 2) + MyRectangle.Left;
                    break;
                case ContentAlignment.TopLeft:
                    MyTopLoc = MyRectangle.Top;
                    MyLeftLoc = MyRectangle.Left;
                    break;
                case ContentAlignment.TopRight:
                    MyTopLoc = MyRectangle.Top;
                    MyLeftLoc = MyRectangle.Right - MyImageSize.Width;
                    break;
            }

            return new Point(MyLeftLoc, MyTopLoc);

        }

        /// <summary>
        /// Maps each DataGridViewContentAlignment to the ContentAlignment of the same name;
        /// MiddleLeft, NotSet and any unlisted value all give MiddleLeft.
        /// </summary>
        private ContentAlignment DataGridViewContentAlignmentToContentAlignment(DataGridViewContentAlignment alignment)
        {
            ContentAlignment MyAlignment = ContentAlignment.MiddleLeft;

            switch (alignment)
            {
                case DataGridViewContentAlignment.BottomCenter:
                    MyAlignment = ContentAlignment.BottomCenter;
                    break;
                case DataGridViewContentAlignment.BottomLeft:
                    MyAlignment = ContentAlignment.BottomLeft;
                    break;
                case DataGridViewContentAlignment.BottomRight:
                    MyAlignment = ContentAlignment.BottomRight;
                    break;
                case DataGridViewContentAlignment.MiddleCenter:
                    MyAlignment = ContentAlignment.MiddleCenter;
                    break;
                case DataGridViewContentAlignment.MiddleRight:
                    MyAlignment = ContentAlignment.MiddleRight;
                    break;
                case DataGridViewContentAlignment.TopCenter:
                    MyAlignment = ContentAlignment.TopCenter;
                    break;
                case DataGridViewContentAlignment.TopLeft:
                    MyAlignment = ContentAlignment.TopLeft;
                    break;
                case DataGridViewContentAlignment.TopRight:
                    MyAlignment = ContentAlignment.TopRight;
                    break;
            }

            return MyAlignment;

        }

        /// <summary>
        /// Mirrors Left and Right when the grid is right-to-left; ShowDropDown uses it to choose
        /// which edge of the entry area anchors the pop-up.
        /// </summary>
        protected LeftRightAlignment RtlTranslateLeftRight(LeftRightAlignment alignment)
        {
            if (DataGridView.RightToLeft == RightToLeft.Yes)
            {
                if (alignment == LeftRightAlignment.Left)
                {
                    return LeftRightAlignment.Right;
                }
                return LeftRightAlignment.Left;
            }
            return alignment;

        }

        #endregion

        #region Functionality
                
        

        /// <summary>
        /// Does nothing while buttons are hidden. A left press targets the Pressed state and any
        /// other call targets Position; the rectangle under the pointer moves to that state and the
        /// other rectangle returns to Normal. Actions fire only on a change into Pressed, so a
        /// press on a button already shown pressed does nothing until a mouse move has set it back
        /// to Position. The cell is repainted only when some state changed.
        /// </summary>
        private void CheckButtonStates(Point MyMouseLocation, bool IsMouseDown)
        {

            if (ShouldDrawButtons())
            {
                bool MyStyleChange = false;
                RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;

                ControlStates MyUpStyleType = ControlStates.Position;

                if (IsMouseDown)
                {
                    MyUpStyleType = ControlStates.Pressed;
                }

                if (MyButtonState.UpRectangle.Contains(MyMouseLocation))
                {
                    if (MyButtonState.UpControlState != MyUpStyleType)
                    {
                        MyButtonState.UpControlState = MyUpStyleType;

                        if (MyUpStyleType == ControlStates.Pressed)
                        {
                            if (MyOwner.ButtonStyle.ButtonType == LLComboBoxButtonTypes.DropDown)
                            {
                                // A drop-down button opens the pop-up on the first press; a press
                                // while the flag is set clears the flag instead, so the next press
                                // opens it again.
                                if (MyDropDownActive == false)
                                {
                                    ShowDropDown();
                                }
                                else
                                {
                                    MyDropDownActive = false;
                                }                                
                            }
                            else if (MyOwner.ComboBoxType == ListBoxTypes.Standard)
                            {
                                // For a Standard spin button, the upper half steps to the previous
                                // item.
                                ChangeSelection(false);
                            }
                        }
                        MyStyleChange = true;
                    }
                }
                else
                {
                    if (MyButtonState.UpControlState != ControlStates.Normal)
                    {
                        MyButtonState.UpControlState = ControlStates.Normal;
                        MyStyleChange = true;
                    }
                }

                if (MyButtonState.DownRectangle.Contains(MyMouseLocation))
                {
                    if (MyButtonState.DownControlState != MyUpStyleType)
                    {
                       
                        MyButtonState.DownControlState = MyUpStyleType;

                        if (MyUpStyleType == ControlStates.Pressed)
                        {
                            // The lower half of a spin button steps to the next item.
                            ChangeSelection(true);
                        }                        

                        MyStyleChange = true;
                    }
                }
                else
                {
                    if (MyButtonState.DownControlState != ControlStates.Normal)
                    {
                        MyButtonState.DownControlState = ControlStates.Normal;
                        MyStyleChange = true;
                    }
                }

                if (MyStyleChange)
                {
                    DataGridView.InvalidateCell(this);
                }
            }
        }

        /// <summary>
        /// Decides button visibility from the column's ButtonVisibility. EditingCell shows them
        /// while editing, or whenever the cell is current in DropDownList style. FocusedCell shows
        /// them for the current cell, FocusedRow for the current row, and any other setting shows
        /// them always.
        /// </summary>
        internal bool ShouldDrawButtons()
        {
            bool MyDrawButtons = true;
            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            switch (MyOwner.ButtonStyle.ButtonVisibility)
            {
                case CellButtonVisibility.EditingCell:
                    if (MyOwner.DropDownStyle != DropDownStyles.DropDownList)
                    {
                        MyDrawButtons = IsInEditMode;
                    }
                    else
                    {
                        MyDrawButtons = DataGridView.CurrentCell == this;
                    }
                    break;
                case CellButtonVisibility.FocusedCell:
                    MyDrawButtons = DataGridView.CurrentCell == this;
                    break;
                case CellButtonVisibility.FocusedRow:
                    MyDrawButtons = DataGridView.CurrentRow == OwningRow;
                    break;
            }
            return MyDrawButtons;            
        }

        /// <summary>
        /// Splits the cell into the button rectangles and EntryRectangle and stores both in fields.
        /// Example: cell (100,40,120,22), no ButtonSize, right-hand button not widened by its
        /// content: the inner area is (102,41,116,19), the button 16x19 at (202,41), and
        /// EntryRectangle (103,41,96,19).
        /// </summary>
        internal void PositionCellElements(Graphics MyGraphics, Rectangle MyCellBounds)
        {            

            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            int MyExpertedArrowSize = 16;

            Rectangle MyOuterBounds = MyCellBounds;
            Rectangle MyBounds = MyCellBounds;

            const int PositionCorrectHeight = 1;
            const int PositionCorrectWidth = 2;

            // Both the inner and outer areas are inset two pixels horizontally and one vertically,
            // then lose one more pixel of height.
            MyBounds.Inflate(-PositionCorrectWidth, -PositionCorrectHeight);
            MyBounds.Height -= 1;
            MyOuterBounds.Inflate(-PositionCorrectWidth, -PositionCorrectHeight);
            MyOuterBounds.Height -= 1;

            Size MyArrowRegionSize = Size.Empty;
            // The button height is ButtonSize.Height when that is positive and smaller than the
            // inner height; otherwise it is the full inner height.
            if (MyOwner.ButtonStyle.ButtonSize.Height > 0)
            {
                if (MyBounds.Height > MyOwner.ButtonStyle.ButtonSize.Height)
                {                    
                    MyArrowRegionSize.Height = MyOwner.ButtonStyle.ButtonSize.Height;
                }
                else
                {                    
                    MyArrowRegionSize.Height = MyBounds.Height;
                }
            }
            else
            {                
                MyArrowRegionSize.Height = MyBounds.Height;
            }

            // The button width is also capped by the inner height, not its width, so a sized
            // button is never wider than the cell is tall. Without a ButtonSize width it is 16, or
            // the inner height when that is 16 or less.
            if (MyOwner.ButtonStyle.ButtonSize.Width > 0)
            {

                if (MyBounds.Height > MyOwner.ButtonStyle.ButtonSize.Width)
                {                    
                    MyArrowRegionSize.Width = MyOwner.ButtonStyle.ButtonSize.Width;
                }
                else
                {                    
                    MyArrowRegionSize.Width = MyBounds.Height;
                }
            }
            else if (MyBounds.Height > MyExpertedArrowSize)
            {                
                MyArrowRegionSize.Width = MyExpertedArrowSize;
            }
            else
            {               
                MyArrowRegionSize.Width = MyBounds.Height;
            }

            LLComboBoxButton MyCellArrowStyle = MyOwner.ButtonStyle;
            Size MyActTextSize = MyCellArrowStyle.TextStyle.CalculateTextImageContentSize(MyGraphics, MyCellArrowStyle.ForegroundImageStyle.RealImageSize, DataGridView.RightToLeft);

            Size MyArrowSize = new Size(MyArrowRegionSize.Width, MyArrowRegionSize.Height);

            // A drop-down button grows to fit its measured text and image content when that is
            // wider than the computed arrow width.
            if (MyCellArrowStyle.ButtonType == LLComboBoxButtonTypes.DropDown)
            {
                if (MyArrowSize.Width < MyActTextSize.Width)
                {
                    MyArrowSize.Width = MyActTextSize.Width;
                }
            }
            
            // The button sits at the physical left when it is set to Left in a left-to-right grid
            // or to Right in a right-to-left grid; the entry area then moves right by the button
            // width.
            if (MyCellArrowStyle.ButtonPosition == LeftRightAlignment.Left && DataGridView.RightToLeft == RightToLeft.No || MyCellArrowStyle.ButtonPosition == LeftRightAlignment.Right && DataGridView.RightToLeft == RightToLeft.Yes)
            {
                if (MyCellArrowStyle.ButtonType == LLComboBoxButtonTypes.Spin)
                {
                    // A spin button splits its height, giving the lower half the odd pixel: a
                    // height of 19 yields an upper half of 9 and a lower half of 10.
                    MyButtonState.UpRectangle = new Rectangle(new Point(MyBounds.Location.X, ((MyBounds.Size.Height - MyArrowSize.Height) / 2) + MyBounds.Location.Y), new Size(MyArrowSize.Width, MyArrowSize.Height / 2));
                    MyButtonState.DownRectangle = new Rectangle(new Point(MyBounds.Location.X, ((MyBounds.Size.Height - MyArrowSize.Height) / 2) + MyBounds.Location.Y + MyArrowSize.Height / 2), new Size(MyArrowSize.Width, MyArrowSize.Height - MyArrowSize.Height / 2));
                }
                else
                {
                    MyButtonState.UpRectangle = new Rectangle(new Point(MyBounds.Location.X, ((MyBounds.Size.Height - MyArrowSize.Height) / 2) + MyBounds.Location.Y), MyArrowSize);
                }
                MyBounds.Size = new Size(MyBounds.Size.Width - MyArrowSize.Width, MyBounds.Size.Height);
                MyBounds.Location = new Point(MyBounds.Location.X + MyArrowSize.Width, MyBounds.Location.Y);

                MyOuterBounds.Size = new Size(MyBounds.Width, MyOuterBounds.Size.Height);
                MyOuterBounds.Location = new Point(MyBounds.Location.X, MyOuterBounds.Location.Y);
            }
            else
            {                
                if (MyCellArrowStyle.ButtonType == LLComboBoxButtonTypes.Spin)
                {
                    MyButtonState.UpRectangle = new Rectangle(new Point(MyBounds.Location.X + MyBounds.Size.Width - MyArrowSize.Width, ((MyBounds.Size.Height - MyArrowSize.Height) / 2) + MyBounds.Location.Y), new Size(MyArrowSize.Width, MyArrowSize.Height / 2));
                    MyButtonState.DownRectangle = new Rectangle(new Point(MyBounds.Location.X + MyBounds.Size.Width - MyArrowSize.Width, ((MyBounds.Size.Height - MyArrowSize.Height) / 2) + MyBounds.Location.Y + MyArrowSize.Height / 2), new Size(MyArrowSize.Width, MyArrowSize.Height - MyArrowSize.Height / 2));
                }
                else
                {
                    MyButtonState.UpRectangle = new Rectangle(new Point(MyBounds.Location.X + MyBounds.Size.Width - MyArrowSize.Width, ((MyBounds.Size.Height - MyArrowSize.Height) / 2) + MyBounds.Location.Y), MyArrowSize);
                }
                // With the button on the right, the entry area keeps its left edge and only
                // narrows.
                MyBounds.Size = new Size(MyBounds.Size.Width - MyArrowSize.Width, MyBounds.Size.Height);

                MyOuterBounds.Size = new Size(MyBounds.Width, MyOuterBounds.Size.Height);
                
            }
            // Border edges on the shared button style are cleared on every layout.
            MyCellArrowStyle.MyBorderStyle.BorderShape = new BorderShape(BorderShapes.None, BorderShapes.None, BorderShapes.None, BorderShapes.None);


            // The entry area starts one pixel right of what remains and is four pixels narrower.
            EntryRectangle = new Rectangle(new Point(MyOuterBounds.Location.X + 1, MyOuterBounds.Location.Y), new Size(MyOuterBounds.Size.Width - 4, MyOuterBounds.Size.Height));
        }

        /// <summary>
        /// Sizes the column's shared list box and places it on screen below the entry area, kept
        /// within the grid's screen. It then loads the cell's value into it as a selection or as
        /// checks and saves the selection for the Return test. Finally it wraps the list box in a
        /// new KDropDownContainer, hooks its events and shows it. The list box height and width are
        /// changed by each call.
        /// </summary>
        public void ShowDropDown()
        {

            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            
            Rectangle MyBounds = EntryRectangle;

            LLListBox MyListBox = MyOwner.MyListBox;

            int MyItemCount;

            // Visible rows are the smaller of MaxDropDownItems and the item count.
            if (MyOwner.MaxDropDownItems > MyListBox.Items.Count)
            {
                MyItemCount = MyListBox.Items.Count;
            }
            else
            {
                MyItemCount = MyOwner.MaxDropDownItems;
            }

            if (MyListBox.Items.Count == 0)
            {
                // An empty list is as tall as the entry area plus any visible header and footer.
                MyListBox.Height =  MyBounds.Height + (MyListBox.HeaderStyle.Visible ? MyListBox.HeaderStyle.Height : 0) + (MyListBox.FooterStyle.Visible ? MyListBox.FooterStyle.Height : 0);
            }
            else
            {
                if (MyOwner.DropDownSize.Height == 0)
                {
                    // When DrawMode is Normal, the first item's bounds give the row height instead
                    // of ItemSize.
                    int MyItemHeight = MyListBox.ItemSize.Height;
                    if (MyListBox.DrawMode == DrawMode.Normal && MyListBox.Items.Count > 0)
                    {
                        MyItemHeight = MyListBox.Items[0].Bounds().Height;
                    }
                    
                    // Example: 5 rows of 18 pixels, a visible 20-pixel header and no footer give 5
                    // * 18 + 2 + 20 = 112.
                    MyListBox.Height = MyItemCount * MyItemHeight + 2 + (MyListBox.HeaderStyle.Visible ? MyListBox.HeaderStyle.Height : 0) + (MyListBox.FooterStyle.Visible ? MyListBox.FooterStyle.Height : 0);
                }
                else
                {
                    MyListBox.Height = MyOwner.DropDownSize.Height;
                }
            }            
            
            if (MyOwner.DropDownSize.Width == 0)
            {
                MyListBox.Width = MyBounds.Width;
                if (MyListBox.MyInnerListBox.HorizontalScroll.Visible)
                {                    
                    // With a horizontal scroll bar showing, the width becomes its Maximum plus the
                    // vertical scroll bar width and 3 when that bar is visible; the entry width
                    // cancels out, so Maximum 200 and a 17-pixel bar give 220.
                    MyListBox.Width += MyListBox.MyInnerListBox.HorizontalScroll.Maximum + (MyListBox.MyInnerListBox.VerticalScroll.Visible ? SystemInformation.VerticalScrollBarWidth + 3 : 0) - MyBounds.Width;
                }
            }
            else
            {
                MyListBox.Width = MyOwner.DropDownSize.Width;
            }

            // Points are converted from DataGridView client to screen coordinates. A right-side
            // button, after mirroring for right-to-left, aligns the pop-up's left edge with the
            // entry area; otherwise its right edge is aligned by shifting left by the list width.
            if (RtlTranslateLeftRight(MyOwner.ButtonStyle.ButtonPosition) == LeftRightAlignment.Right)
            {
                Point MyPoint =  DataGridView.PointToScreen(new Point(MyBounds.Left, MyBounds.Bottom));
                MyPoint = UpdateScreenLocation(MyPoint, MyListBox.Size);
                MyListBox.Location = MyPoint;
            }
            else
            {
                Point MyPoint = DataGridView.PointToScreen(new Point(MyBounds.Right, MyBounds.Bottom));   
                MyPoint = UpdateScreenLocation(new Point(MyPoint.X - MyListBox.Width, MyPoint.Y), MyListBox.Size);
                MyListBox.Location = MyPoint;
            }
            
            if (MyOwner.ComboBoxType == ListBoxTypes.Standard)
            {
                SetListBoxValue();
            }
            else
            {
                SetListBoxCheckedValue();
            }

            // Read after the value is loaded, so it reflects this cell's value rather than an
            // earlier cell's.
            MyLastSelectedIndex = MyListBox.SelectedIndex;

            if (MyLastSelectedIndex > -1)
            {
                MyListBox.EnsureVisible(MyLastSelectedIndex);
            }
            else
            {
                MyListBox.EnsureVisible(0);
            }

            MyDropDownContainer = new KDropDownContainer();

            switch (MyOwner.DropDownShadowType)
            {
                case DropDownShadowTypes.None:
                    MyDropDownContainer.ShadowType = DropDownShadowType.None;
                    break;
                case DropDownShadowTypes.Office2007:
                    MyDropDownContainer.ShadowType = DropDownShadowType.Office2007;
                    break;
                case DropDownShadowTypes.Standard:
                    MyDropDownContainer.ShadowType = DropDownShadowType.Standard;
                    break;
            }

            // Binding stays suspended for as long as the pop-up is open; the close handler lifts
            // it.
            MyListBox.MyInnerListBox.SuspendBinding = true;
            // Handlers are added on each show and removed on close; the list box is reused by
            // every cell in the column, so leaving them attached would let a later pop-up of
            // another cell write into this one.
            MyListBox.Click += new EventHandler(MyListBox_Click);
            MyListBox.KeyDown += new KeyEventHandler(MyListBox_KeyDown);
            MyListBox.CheckedItemsChanged += new EventHandler(MyListBox_CheckedItemsChanged);
            

            MyDropDownContainer.RegionPath = MyListBox.RegionPath;
            MyDropDownContainer.DropDownClosed += new EventHandler(MyDropDownContainer_DropDownClosed);
            // Set before showing so that presses arriving while the pop-up is open see it.
            MyDropDownActive = true;
            MyDropDownContainer.ShowDropDown(MyListBox, MyListBox.Location, 0xFF);

            MyListBox.MyInnerListBox.Focus();
        }

        /// <summary>
        /// Moves a pop-up that would cross the screen holding the grid back inside it; the left and
        /// top tests run after the right and bottom ones, so they win when both apply. Example:
        /// screen right edge 1920, X 1850 and width 200 give X 1720.
        /// </summary>
        private Point UpdateScreenLocation(Point MyPoint, Size MySize)
        {
            
            Point MyLocation = new Point(MyPoint.X, MyPoint.Y);

            Screen MyScreen = Screen.FromControl(DataGridView);

            if (MyPoint.X + MySize.Width > MyScreen.Bounds.Right)
            {
                MyLocation.X = MyScreen.Bounds.Right - MySize.Width;
            }
            
            if (MyScreen.Bounds.Left > MyPoint.X)
            {
                MyLocation.X = MyScreen.Bounds.Left;
            }

            if (MyPoint.Y + MySize.Height > MyScreen.Bounds.Bottom)
            {
                MyLocation.Y = MyScreen.Bounds.Bottom - MySize.Height;
            }

            if (MyScreen.Bounds.Top > MyPoint.Y)
            {
                MyLocation.Y = MyScreen.Bounds.Top;
            }

            return MyLocation;
        }

        /// <summary>
        /// Undoes everything ShowDropDown set up: disposes the container, unhooks the three
        /// handlers, hides the list and lifts binding suspension. It then resets button states as
        /// if the pointer were at (0,0), repaints and clears the active flag last.
        /// </summary>
        private void MyDropDownContainer_DropDownClosed(object sender, EventArgs e)
        {
            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;

            MyDropDownContainer.Dispose();
            MyDropDownContainer = null;

            MyOwner.MyListBox.Click -= MyListBox_Click;
            MyOwner.MyListBox.KeyDown -= MyListBox_KeyDown;
            MyOwner.MyListBox.CheckedItemsChanged -= MyListBox_CheckedItemsChanged;
            
            MyOwner.MyListBox.Visible = false;
            MyOwner.MyListBox.MyInnerListBox.SuspendBinding = false;
            
            CheckButtonStates(Point.Empty, false);
            DataGridView.InvalidateCell(this);
            MyDropDownActive = false;
        }

        /// <summary>
        /// Every check change writes the checked items to Value at once; when nothing is checked
        /// the value becomes null, and SetValue then rebuilds MySelectionList.
        /// </summary>
        private void MyListBox_CheckedItemsChanged(object sender, EventArgs e)
        {
            this.Value = GetListBoxCheckedValue();
        }

        private void MyListBox_KeyDown(object sender, KeyEventArgs e)
        {

            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;
            
            switch(e.KeyCode)
            {
                // Return closes the pop-up. In Combo mode a changed list selection is written to
                // the cell.
                case Keys.Return:                    
                    if (MyListBox.Visible)
                    {
                        MyDropDownContainer.CloseDropDown();
                        
                        // The container is closed before the value is written, and only a Combo
                        // list with a moved selection writes it.
                        if (MyListBox.SelectedIndex != MyLastSelectedIndex && MyListBox.ListBoxType == ListBoxTypes.Combo)
                        {                            
                            this.Value = GetListBoxValue();
                        }

                        DataGridView.InvalidateCell(this);
                    }
                    break;
            }
        }

        /// <summary>
        /// Only a Combo list commits a click and closes the pop-up; in checked mode clicks just
        /// toggle checks, which the CheckedItemsChanged handler records.
        /// </summary>
        private void MyListBox_Click(object sender, EventArgs e)
        {
            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;

            if (MyListBox.Visible && MyListBox.ListBoxType == ListBoxTypes.Combo)
            {
                this.Value = GetListBoxValue();                
                MyDropDownContainer.CloseDropDown();
                MyDropDownActive = false;

                DataGridView.InvalidateCell(this);
            }
        }

        /// <summary>
        /// Loads the cell's value into the list box selection. In index mode a value that is not an
        /// int clears the selection with -1; keys and values, including DBNull, go to the list box
        /// unchanged.
        /// </summary>
        private void SetListBoxValue()
        {
            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;
            switch (MyOwner.ComboValueType)
            {
                case ComboValueTypes.SelectedIndex:
                    if (Value is int)
                    {
                        MyListBox.SelectedIndex = (int)Value;
                    }
                    else
                    {                        
                        MyListBox.SelectedIndex = -1;
                    }
                    break;
                case ComboValueTypes.SelectedKey:                    
                    MyListBox.SelectedKey = Value;                    
                    break;
                case ComboValueTypes.SelectedValue:                    
                    MyListBox.SelectedValue = Value;                    
                    break;
            }
        }

        /// <summary>
        /// Reads the list box selection in the form the column stores it, boxing SelectedIndex in
        /// index mode; it returns null only when ComboValueType matches none of the three cases.
        /// </summary>
        private object GetListBoxValue()
        {
            object MyValue = null;           

            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
                        
            LLListBox MyListBox = MyOwner.MyListBox;

            switch (MyOwner.ComboValueType)
            {
                case ComboValueTypes.SelectedIndex:
                    MyValue = MyListBox.SelectedIndex;
                    break;
                case ComboValueTypes.SelectedKey:
                    MyValue = MyListBox.SelectedKey;
                    break;
                case ComboValueTypes.SelectedValue:
                    MyValue = MyListBox.SelectedValue;
                    break;
            }

            return MyValue;
        }

        /// <summary>
        /// Gives the text the editing control shows. Null or DBNull gives an empty string, and an
        /// in-range int in index mode gives that item's text. Keys and values give the text of the
        /// first item equal to the value. An out-of-range index, a non-int value in index mode, or
        /// a key or value with no match gives null.
        /// </summary>
        private string GetListBoxString()
        {
            string MyValue = null;

            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;

            LLListBox MyListBox = MyOwner.MyListBox;

            if (Value == null || Value == DBNull.Value)
            {
                MyValue = string.Empty;
            }
            else if (Value is int && MyOwner.ComboValueType == ComboValueTypes.SelectedIndex)
            {                
                if (((int)Value) > -1 && MyListBox.Items.Count > ((int)Value))
                {
                    MyValue = MyListBox.Items[(int)Value].Value.ToString();
                }
            }
            else
            {
                LLListBoxItem MyListBoxItem = null;
                foreach (LLListBoxItem MyItem in MyListBox.Items)
                {
                    switch (MyOwner.ComboValueType)
                    {
                        case ComboValueTypes.SelectedKey:
                            if (object.Equals(MyItem.Key, Value))
                            {
                                MyListBoxItem = MyItem;                                
                            }
                            break;
                        case ComboValueTypes.SelectedValue:
                            if (object.Equals(MyItem.Value, Value))
                            {
                                MyListBoxItem = MyItem;                                
                            }
                            break;
                    }
                    if(MyListBoxItem != null)
                    {
                        break;
                    }

                }
                if (MyListBoxItem != null)
                {
                    MyValue = MyListBoxItem.Value.ToString();
                }
            }

            return MyValue;
        }

        /// <summary>
        /// Every item is unchecked first and then each array element checks its matching item, so a
        /// value that is not an object[] leaves the list entirely unchecked and duplicate elements
        /// just check the same item again.
        /// </summary>
        private void SetListBoxCheckedValue()
        {
            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;

            object[] MyReferenceCollection = this.Value as object[];
            
            foreach (LLListBoxItem MyListBoxItem in MyListBox.Items)
            {
                if (MyListBoxItem.CheckState != CheckState.Unchecked)
                {
                    MyListBoxItem.CheckState = CheckState.Unchecked;
                }
            }
            if (MyReferenceCollection != null)
            {
                foreach (object MyReferenceItem in MyReferenceCollection)
                {
                    switch (MyOwner.ComboValueType)
                    {
                        case ComboValueTypes.SelectedIndex:
                            if (MyReferenceItem is int && ((int)MyReferenceItem) > -1 && MyListBox.Items.Count > ((int)MyReferenceItem))
                            {
                                MyListBox.Items[(int)MyReferenceItem].CheckState = CheckState.Checked;
                            }
                            break;
                        case ComboValueTypes.SelectedKey:
                            LLListBoxItem MyListBoxItemKey = GetListBoxItemFromKey(MyReferenceItem);
                            if (MyListBoxItemKey != null)
                            {
                                MyListBoxItemKey.CheckState = CheckState.Checked;
                            }
                            break;
                        case ComboValueTypes.SelectedValue:
                            LLListBoxItem MyListBoxItemValue = GetListBoxItemFromValue(MyReferenceItem);
                            if (MyListBoxItemValue != null)
                            {
                                MyListBoxItemValue.CheckState = CheckState.Checked;
                            }
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Builds the value for checked mode in CheckedItems order, as indexes, keys or values; no
        /// checked items gives null rather than an empty array.
        /// </summary>
        private object[] GetListBoxCheckedValue()
        {
            List<object> MyReferenceCollection = null;
            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;

            MyReferenceCollection = new List<object>();

            if (MyListBox.CheckedItems.Count == 0)
            {
                return null;
            }

            if (MyReferenceCollection != null)
            {
                foreach (LLListBoxItem MyCheckedItem in MyListBox.CheckedItems)
                {
                    switch (MyOwner.ComboValueType)
                    {
                        case ComboValueTypes.SelectedIndex:
                            MyReferenceCollection.Add(MyListBox.Items.IndexOf(MyCheckedItem));
                            break;
                        case ComboValueTypes.SelectedKey:
                            MyReferenceCollection.Add(MyCheckedItem.Key);
                            break;
                        case ComboValueTypes.SelectedValue:
                            MyReferenceCollection.Add(MyCheckedItem.Value);
                            break;
                    }
                }
            }

            return MyReferenceCollection.ToArray();
        }

        /// <summary>
        /// Returns the first item whose Key equals the given key, or null for a null key or no
        /// match; Equals is called on the given key, so a boxed int 1 does not match a long 1.
        /// </summary>
        private LLListBoxItem GetListBoxItemFromKey(object MyKey)
        {
            LLListBoxItem MyListBoxItem = null;
            if (MyKey != null)
            {
                RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
                LLListBox MyListBox = MyOwner.MyListBox;

                foreach (LLListBoxItem MyItem in MyListBox.Items)
                {
                    if (MyKey.Equals(MyItem.Key))
                    {
                        MyListBoxItem = MyItem;                        
                        break;
                    }
                }
                
            }
            return MyListBoxItem;
        }
        
        /// <summary>
        /// Works like GetListBoxItemFromKey but compares against item values; a null value also
        /// returns null.
        /// </summary>
        private LLListBoxItem GetListBoxItemFromValue(object MyValue)
        {
            LLListBoxItem MyListBoxItem = null;
            if (MyValue != null)
            {
                RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
                LLListBox MyListBox = MyOwner.MyListBox;

                foreach (LLListBoxItem MyItem in MyListBox.Items)
                {
                    if (MyValue.Equals(MyItem.Value))
                    {
                        MyListBoxItem = MyItem;                        
                        break;
                    }
                }
                
            }
            return MyListBoxItem;
        }

        /// <summary>
        /// Resolves one stored value to its item by the column's ComboValueType; an index must be
        /// an int within the item range, and any failed lookup gives null.
        /// </summary>
        internal LLListBoxItem GetListBoxItem(object MyValue)
        {            
            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn) OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;
            LLListBoxItem MyListBoxItem = null;
            switch (MyOwner.ComboValueType)
            {
                case ComboValueTypes.SelectedIndex:
                    if (MyValue is int && ((int)MyValue) > -1 && MyListBox.Items.Count > ((int)MyValue))
                    {
                        MyListBoxItem = MyListBox.Items[(int)MyValue];
                    }                    
                    break;
                case ComboValueTypes.SelectedKey:                    
                    MyListBoxItem = GetListBoxItemFromKey(MyValue);                    
                    break;
                case ComboValueTypes.SelectedValue:                    
                    MyListBoxItem = GetListBoxItemFromValue(MyValue);                    
                    break;
            }

            return MyListBoxItem;
        }

        /// <summary>
        /// Steps the column's list box one item from this cell's current item and writes the result
        /// to Value. Example with three items: from index 2 a forward step stays at 2 and a
        /// backward step gives 1; with no current item the step is forced forward and selects index
        /// 0.
        /// </summary>
        private void ChangeSelection(bool increment)
        {
            RichDataGridViewComboColumn MyOwner = (RichDataGridViewComboColumn)OwningColumn;
            LLListBox MyListBox = MyOwner.MyListBox;
            if (MyListBox.Items.Count > 0)
            {
                LLListBoxItem MyListBoxItem = MySelectionList.Count == 0 ? null : MySelectionList[0];
                int MyIndex = MyListBoxItem == null ? -1 : MyListBox.Items.IndexOf(MyListBoxItem);
                // Syncs the shared list box to this cell's current item first, since it may still
                // hold the selection from another cell.
                MyListBox.SelectedIndex = MyIndex;
                if (MyIndex == -1)
                {
                    increment = true;
                }
                if (increment && MyIndex < MyListBox.Items.Count - 1)
                {
                    MyListBox.SelectedIndex += 1;
                }
                else if (!increment && MyIndex > 0)
                {
                    MyListBox.SelectedIndex -= 1;
                }
                
                // Written back even when the step could not move, so an unchanged value still
                // passes through SetValue.
                this.Value = GetListBoxValue();
            }
        }

        #endregion

        #endregion

    }

    #endregion
}
