/*
 * Draws and edits one grid cell whose value is shaped by the owning RichDataGridViewEntryColumn's
 * validation style, with an optional image from the column's ImageList and a row of plain, spin or
 * drop-down buttons beside an entry area. PositionCellElements lays out the buttons from the cell
 * bounds into per-cell state objects and leaves the rest as EntryRectangle, which Paint,
 * GetContentBounds, PositionEditingControl and the drop-down placement all read, so positioning
 * has to run before them. Mouse events are turned into grid client coordinates and passed to
 * CheckButtonStates, which updates hover and pressed looks, steps numeric values for spin buttons
 * and opens or clears drop-downs. Drop-down handlers write the picked value to the column's
 * validation style while editing, or to the cell Value otherwise, then close the drop-down and
 * reset button looks. Most members cast OwningColumn straight to RichDataGridViewEntryColumn, so
 * the cell expects to sit in that column type.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Reflection;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// The validation style, text style and button objects belong to the column and are shared by
	/// every cell in it. Only the button layout, button states and drop-down tracking are kept per
	/// cell.
	/// </summary>
	public class RichDataGridViewEntryCell:
		DataGridViewTextBoxCell
	{
		#region Fields
		
		/// <summary>
		/// Set to a new container each time a control drop-down opens, and disposed and cleared to
		/// null in MyDropDownContainer_DropDownClosed.
		/// </summary>
		private KDropDownContainer MyDropDownContainer = null;
		/// <summary>
		/// The button whose drop-down is open. CheckButtonStates compares against it, so pressing
		/// the same button again clears the tracking instead of opening a second drop-down.
		/// </summary>
		private LLRichDataGridViewCellButton MyDropDownButton = null;
		/// <summary>
		/// True from just before a drop-down is shown until its closed handler runs. OnMouseLeave
		/// leaves button looks alone while it is set.
		/// </summary>
		private bool MyDropDownActive = false;
		/// <summary>
		/// One state per button, matched by reference in GetButtonState. It holds this cell's
		/// rectangles and looks, because the button objects are shared by the whole column.
		/// </summary>
		private List<LLRichDataGridViewCellButtonState> ButtonStates = new List<LLRichDataGridViewCellButtonState>();
		/// <summary>
		/// Grid client coordinates of the area left for text and the editor once the buttons are
		/// placed. It stays Empty until PositionCellElements first runs.
		/// </summary>
		internal Rectangle EntryRectangle = Rectangle.Empty;

		#endregion

		#region Constructors
		
		public RichDataGridViewEntryCell()
		{
		}

		#endregion

		#region Properties of DataGridViewCell Overridden
		
		public override Type FormattedValueType
		{
			//FormattedValueType property overridden from DataGridViewCell
			get
			{
				// Declared as object, so the validator's formatted output is taken as is and not
				// tied to one value type.
				return typeof(object);
			}
		}
		
		public override Type EditType
		{
			//EditType property overridden from DataGridViewCell
			get
			{
				// The grid creates this editing control when editing starts.
				// InitializeEditingControl then links it to the column's validation style.
				return typeof(RichDataGridViewEntryEditingControl);
			}
		}
		
		public override object DefaultNewRowValue
		{
			//DefaultNewRowValue property overridden from DataGridViewCell
			get
			{
				// Inside an entry column, a new row starts with the current validator's Default.
				// In any other column it starts with DBNull.
				if((OwningColumn != null) && (OwningColumn is RichDataGridViewEntryColumn))
				{
					RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
					
					return(owningEntryColumn.ValidationStyle.MyCurrentValidator.Default);
				}
				
				return(DBNull.Value);
			}
		}
		
		public override Type ValueType
		{
			//ValueType property overridden from DataGridViewCell
			get
			{
				return typeof(object);
			}
		}
		
		#endregion
		
		#region DataGridViewCell Overridden Public Members
		
		/// <summary>
		/// Null and DBNull give an empty string under Mask validation and the validator's
		/// GetDefString otherwise. Other values go through ToString under Mask and through the
		/// validator's ToString for every other validation type.
		/// </summary>
		protected override object GetFormattedValue(object value,int rowIndex,ref DataGridViewCellStyle cellStyle,TypeConverter valueTypeConverter,TypeConverter formattedValueTypeConverter,DataGridViewDataErrorContexts context)
		{
			//GetFormattedValue() overridden from DataGridViewCell
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;

			if((value == null) || (value == DBNull.Value))
			{
				#region Validator is Mask Validation Type
				
				if(owningEntryColumn.ValidationStyle.ValidationType == ValidationTypes.Mask)
				{
					return(string.Empty);
				}
				
				#endregion
				
				// GetDefString only ever receives null or DBNull here.
				return(owningEntryColumn.ValidationStyle.MyCurrentValidator.GetDefString(value));
			}
			
			#region Validator is Mask Validation Type
			
			if(owningEntryColumn.ValidationStyle.ValidationType == ValidationTypes.Mask)
			{
				// This reads the value parameter passed in, not the cell's Value property.
				return(value.ToString());
			}
			
			#endregion

			return(owningEntryColumn.ValidationStyle.MyCurrentValidator.ToString(value));
		}
	
		#endregion
		
		#region DataGridViewCell Overridden Protected Members
		
		/// <summary>
		/// On a data-bound row with ImageIndexMember set, the getter reads that member from the
		/// bound item through TypeDescriptor. An int result is also stored in PImageIndex, so
		/// reading has a side effect. A missing member or a non-int value leaves the last stored
		/// index. On unbound rows the set value, default -1, is returned.
		/// </summary>
		[DefaultValue(-1)]
		[Category("Appearance")]
		[Editor(typeof(Draterio.Windows.Forms.v1.Common.ImageIndexUITypeEditor),typeof(System.Drawing.Design.UITypeEditor))]
		[Description("Indicates the Index of the Image to be picked up from the ImageList.")]
		[TypeConverter(typeof(ImageIndexConverter))]
		public int ImageIndex
		{
			get
			{
				DataGridViewRow owningRow = OwningRow;
				RichDataGridViewEntryColumn owningColumn = OwningColumn as RichDataGridViewEntryColumn;

				if((owningRow != null) && (owningRow.DataBoundItem != null) && (owningColumn.ImageIndexMember != string.Empty))
				{
					// Looking up a member name the item does not have gives null, which the next
					// check handles.
					PropertyDescriptor propertyDescriptor = TypeDescriptor.GetProperties(owningRow.DataBoundItem)[owningColumn.ImageIndexMember];
					
					if(propertyDescriptor != null)
					{
						object value = propertyDescriptor.GetValue(owningRow.DataBoundItem);
						
						if(value is int)
						{
							PImageIndex = (int)value;
						}
					}
				}
				
				return(PImageIndex);
			}
			set
			{
				PImageIndex = value;
			}
		}

		/// <summary>
		/// Backing value for ImageIndex. -1 means no image by index.
		/// </summary>
		protected int PImageIndex = -1;
		
		/// <summary>
		/// Same lookup as ImageIndex, but through ImageKeyMember. Only string results are kept, and
		/// an empty key means no image by key.
		/// </summary>
		[DefaultValue("")]
		[Category("Appearance")]
		[Editor(typeof(Draterio.Windows.Forms.v1.Common.ImageKeyUITypeEditor),typeof(System.Drawing.Design.UITypeEditor))]
		[Description("Indicates the Key of the Image to be picked up from the ImageList.")]
		[TypeConverter(typeof(ImageKeyConverter))]
		public string ImageKey
		{
			get
			{
				DataGridViewRow owningRow = OwningRow;
				RichDataGridViewEntryColumn owningColumn = OwningColumn as RichDataGridViewEntryColumn;

				if((owningRow != null) && (owningRow.DataBoundItem != null) && (owningColumn.ImageKeyMember != string.Empty))
				{
					PropertyDescriptor propertyDescriptor = TypeDescriptor.GetProperties(owningRow.DataBoundItem)[owningColumn.ImageKeyMember];
					
					if(propertyDescriptor != null)
					{
						object value = propertyDescriptor.GetValue(owningRow.DataBoundItem);
						
						if(value is string)
						{
							PImageKey = (string)value;
						}
					}
				}
				
				return(PImageKey);
			}
			set
			{
				PImageKey = value;
			}
		}
		
		/// <summary>
		/// Backing value for ImageKey. The empty default makes DrawCellForeground skip the key
		/// lookup.
		/// </summary>
		protected string PImageKey = string.Empty;
	
		/// <summary>
		/// Under Mask validation the incoming text is pasted into the column's mask style at
		/// position 0. The string form of the validation style's Value is then stored, so what the
		/// cell keeps is the masked result and not the raw input. Other validation types store
		/// whatever ValidateValue returns. Outside an entry column the value is stored unchanged.
		/// </summary>
		protected override bool SetValue(int rowIndex,object value)
		{
			//SetValue() overridden from DataGridViewCell
			if((OwningColumn != null) && (OwningColumn is RichDataGridViewEntryColumn))
			{
				RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
				
				if(owningEntryColumn.ValidationStyle.ValidationType == ValidationTypes.Mask)
				{
					// Null and DBNull are pasted as empty text.
					owningEntryColumn.ValidationStyle.MaskValidationStyle.PasteText(0,(value == null) || (value == DBNull.Value) ? string.Empty : value.ToString());
					
					// This write goes through the validation style shared by the column, which is
					// also the buffer the editing control uses.
					value = owningEntryColumn.ValidationStyle.Value.ToString();
				}
				else
				{
					value = owningEntryColumn.ValidationStyle.ValidateValue(value);
				}
			}
			
			return(base.SetValue(rowIndex,value));
		}

		/// <summary>
		/// The layout is recomputed for the row, and EntryRectangle is returned relative to the
		/// cell. For example, a cell at (100,40) with EntryRectangle (102,41,70,18) gives
		/// (2,1,70,18).
		/// </summary>
		protected override Rectangle GetContentBounds(System.Drawing.Graphics graphics,DataGridViewCellStyle cellStyle,int rowIndex)
		{
			//GetContentBounds() overridden from DataGridViewCell
			Rectangle cellBounds = DataGridView.GetCellDisplayRectangle(OwningColumn.Index,rowIndex,false);

			PositionCellElements(graphics,cellBounds);
			
			// Content bounds cover only the entry area, so clicks on the buttons fall outside the
			// cell's content.
			return(new Rectangle(EntryRectangle.X - cellBounds.X,EntryRectangle.Y - cellBounds.Y,EntryRectangle.Width,EntryRectangle.Height));
		}
		
		public override void PositionEditingControl(bool setLocation,bool setSize,Rectangle cellBounds,Rectangle cellClip,DataGridViewCellStyle cellStyle,bool singleVerticalBorderAdded,bool singleHorizontalBorderAdded,bool isFirstDisplayedColumn,bool isFirstDisplayedRow)
		{
			//PositionEditingControl() overridden from DataGridViewCell
			//cellBounds = The area inside of the cell
			//cellClip = The area clipped visible portion of the cells
			//cellStyle = The style of the cell being edited
			//singleVerticalBorderAdded = If the cell has a border on left and right
			//singleHorizontalBorderAdded = If cell has a border on top and bottom
			//isFirstDisplayedColumn = If cell is located on the first visible column
			//isFirstDisplayedRow = If cell is located on the first visible row
			if (EditingPanelPlacement.PlaceWithoutPanel(DataGridView, EntryRectangle))
				return;
			// The editing panel is sized to EntryRectangle rather than the whole cell, so the
			// buttons stay visible and clickable beside the editor while editing.
			Rectangle MyRectangle = PositionEditingPanel(EntryRectangle,cellClip,cellStyle,singleVerticalBorderAdded,singleHorizontalBorderAdded,isFirstDisplayedColumn,isFirstDisplayedRow);
			
			// The control is first given the whole panel area, starting at the panel's origin.
			DataGridView.EditingControl.Bounds = new Rectangle(Point.Empty,MyRectangle.Size);
			
			if(DataGridView.EditingControl.Bounds.Height != MyRectangle.Height)
			{
				// If the control keeps a different height, it is centred vertically. For example,
				// a panel 24 high and a control 20 high put the control at y = (24 - 20) / 2 = 2.
				DataGridView.EditingControl.Bounds = new Rectangle(new Point(0,(MyRectangle.Height - DataGridView.EditingControl.Bounds.Height) / 2),MyRectangle.Size);
			}
			
			// A transparent cell back colour would let the grid show through the panel, so the
			// Window colour is used instead.
			if(cellStyle.BackColor == Color.Transparent)
			{
				DataGridView.EditingPanel.BackColor = SystemColors.Window;
			}
		}
		
		/// <summary>
		/// Runs after the base leave handling. It detaches the shared validation style from the
		/// editing text box, so the style no longer drives that box once the cell is left.
		/// </summary>
		protected override void OnLeave(int rowIndex,bool throughMouseClick)
		{
			//OnLeave() overridden from DataGridViewCell
			base.OnLeave(rowIndex,throughMouseClick);
			
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
			
			if(owningEntryColumn.ValidationStyle.TextBox != null)
			{
				owningEntryColumn.ValidationStyle.TextBox = null;
			}
		}
		
		/// <summary>
		/// Links the shared validation style to the editor for this cell. The style's Value is
		/// loaded from the cell's stored Value, not from initialFormattedValue.
		/// </summary>
		public override void InitializeEditingControl(int rowIndex,object initialFormattedValue,DataGridViewCellStyle dataGridViewCellStyle)
		{
			//InitializeEditingControl() overridden from DataGridViewCell
			base.InitializeEditingControl(rowIndex,initialFormattedValue,dataGridViewCellStyle);
			
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
			
			// The cast uses as, so an editing control of any other type leaves TextBox null.
			owningEntryColumn.ValidationStyle.TextBox = DataGridView.EditingControl as KInnerTextBox;
			// The text box is attached before the value is assigned.
			owningEntryColumn.ValidationStyle.Value = Value;
		}

		protected override void Paint(System.Drawing.Graphics graphics,Rectangle clipBounds,Rectangle cellBounds,int rowIndex,DataGridViewElementStates cellState,object value,object formattedValue,string errorText,DataGridViewCellStyle cellStyle,DataGridViewAdvancedBorderStyle advancedBorderStyle,DataGridViewPaintParts paintParts)
		{
			//Paint() overridden from DataGridViewCell
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;

			// The base call gets an empty formatted value. It paints the background, borders,
			// selection and error icon but no text, which DrawCellForeground draws afterwards.
			base.Paint(graphics,clipBounds,cellBounds,rowIndex,cellState,value,string.Empty,errorText,cellStyle,advancedBorderStyle,paintParts);
			
			if(ShouldDrawButtons())
			{
				// The layout is rebuilt on every paint because cell bounds change with row, size
				// and scrolling.
				PositionCellElements(graphics,cellBounds);
				
				foreach(LLRichDataGridViewCellButton cellButton in owningEntryColumn.CellButtonStyle.Buttons)
				{
					// This cell's rectangles and looks are copied onto the shared button just
					// before it is drawn, so each cell draws its own button state.
					LLRichDataGridViewCellButtonState state = GetButtonState(cellButton);
					
					cellButton.MyButtonRectangle = state.UpRectangle;
					cellButton.MyButtonRectangle2 = state.DownRectangle;
					cellButton.MyControlState = state.UpControlState;
					cellButton.MyControlState2 = state.DownControlState;
					cellButton.DrawButton(graphics,DataGridView.RightToLeft);
				}
			}
			
			// With buttons visible, text and image are kept inside EntryRectangle. Without them
			// they use the whole cell.
			DrawCellForeground(graphics,ShouldDrawButtons() ? EntryRectangle : cellBounds,value,formattedValue,false,false);
		}
		
		/// <summary>
		/// The image is found by index, or by key as a fallback. The column's shared TextStyle is
		/// set from this cell's inherited style, image and text rectangles are worked out together,
		/// and then both are drawn. Printing uses compatible text rendering and DrawImage with the
		/// column's ImageAlignment. Screen drawing uses ImageList.Draw.
		/// </summary>
		internal void DrawCellForeground(Graphics graphics,Rectangle cellBounds,object value,object formattedValue,bool printing,bool forceIconDraw)
		{
			//Code To Draw The Image and Text
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;

			// Reading these properties may refresh them from the bound item first.
			int index = ImageIndex;
			string key = ImageKey;
			
			// When the index is missing or out of range, the ImageKey is tried instead. A key not
			// in the list, or no list, means no image.
			if((owningEntryColumn.ImageList == null) || (index <= -1) || (index >= owningEntryColumn.ImageList.Images.Count))
			{
				if((owningEntryColumn.ImageList != null) && (key != string.Empty) && owningEntryColumn.ImageList.Images.ContainsKey(key))
				{
					index = owningEntryColumn.ImageList.Images.IndexOfKey(key);
				}
				else
				{
					index = -1;
				}
			}
			
			// The text style is shared by the column, so every setting is applied again on each
			// call before measuring.
			owningEntryColumn.TextStyle.Font = InheritedStyle.Font;
			owningEntryColumn.TextStyle.TextAlign = DataGridViewContentAlignmentToContentAlignment(InheritedStyle.Alignment);
			owningEntryColumn.TextStyle.TextImageRelation = owningEntryColumn.TextImageRelation;
			owningEntryColumn.TextStyle.TextWrap = false;
			
			if(printing)
            {
				owningEntryColumn.TextStyle.UseCompatibleTextRendering = true;
			}
			else
			{
				owningEntryColumn.TextStyle.UseCompatibleTextRendering = false;
			}
			
			// Without an image, Size.Empty is passed so the text gets the full rectangle. The
			// formatted value must be non-null here because ToString is called on it.
			RelationItemsRectangles relationRectangles = owningEntryColumn.TextStyle.CalculateTextImageItemRectangle(graphics,
			                                                                                                      formattedValue.ToString(),
			                                                                                                      index == -1 ? Size.Empty : owningEntryColumn.ImageList.ImageSize,
			                                                                                                      cellBounds,
			                                                                                                      DataGridView.RightToLeft,
			                                                                                                      owningEntryColumn.ImageAlignment);

			if(index > -1)
			{
				if(!printing)
				{
					// On screen, the icon is skipped while this column is the first displayed
					// scrolling column and partly scrolled out of view. forceIconDraw overrides
					// this.
					if(forceIconDraw || (DataGridView.FirstDisplayedScrollingColumnIndex != owningEntryColumn.Index) || (DataGridView.FirstDisplayedScrollingColumnHiddenWidth <= 0))
					{
						// On screen, the image is placed MiddleLeft inside the image rectangle
						// from the text style.
						owningEntryColumn.ImageList.Draw(graphics,GetImageLocation(relationRectangles.ImageRectangle,owningEntryColumn.ImageList.ImageSize,ContentAlignment.MiddleLeft),index);
					}
				}
				else
				{
					// When printing, the image is drawn with the column's ImageAlignment instead.
					graphics.DrawImage(owningEntryColumn.ImageList.Images[index],GetImageLocation(relationRectangles.ImageRectangle,owningEntryColumn.ImageList.ImageSize,owningEntryColumn.ImageAlignment));
				}
			}
			
			owningEntryColumn.TextStyle.PaintWithText(graphics,relationRectangles.TextRectangle,DataGridView.RightToLeft,formattedValue.ToString());
		}
		
		protected override void OnMouseDown(DataGridViewCellMouseEventArgs e)
		{
			//OnMouseDown() overridden from DataGridViewCell
			Point MyPoint = DataGridView.GetCellDisplayRectangle(ColumnIndex,RowIndex,true).Location;

			// When this column is partly scrolled off the left edge, the hidden width is taken
			// off. This puts the point in the same frame as the button rectangles. For example,
			// display X 0, hidden width 30 and e.X 45 give X = 15.
			if((DataGridView.FirstDisplayedScrollingColumnIndex == ColumnIndex) && (DataGridView.FirstDisplayedScrollingColumnHiddenWidth > 0))
			{
				MyPoint.X -= DataGridView.FirstDisplayedScrollingColumnHiddenWidth;
			}
			
			// e.X and e.Y are relative to the cell, so adding the cell location gives grid client
			// coordinates.
			MyPoint.X += e.X;
			MyPoint.Y += e.Y;
			
			// A left press marks the button under the cursor as Pressed. Other buttons only give
			// Hover.
			CheckButtonStates(MyPoint,e.Button == MouseButtons.Left);
			
			base.OnMouseDown(e);
		}

		/// <summary>
		/// Converts the point the same way as OnMouseDown but only ever asks for Hover, so moving
		/// never counts as a click.
		/// </summary>
		protected override void OnMouseMove(DataGridViewCellMouseEventArgs e)
		{
			//OnMouseMove() overridden from DataGridViewCell
			Point MyPoint = DataGridView.GetCellDisplayRectangle(ColumnIndex,RowIndex,true).Location;

			if((DataGridView.FirstDisplayedScrollingColumnIndex == ColumnIndex) && (DataGridView.FirstDisplayedScrollingColumnHiddenWidth > 0))
			{
				MyPoint.X -= DataGridView.FirstDisplayedScrollingColumnHiddenWidth;
			}
			
			MyPoint.X += e.X;
			MyPoint.Y += e.Y;
			
			CheckButtonStates(MyPoint,false);
			
			base.OnMouseMove(e);
		}
		
		/// <summary>
		/// While no drop-down is open, every button part is set back to Normal and the cell is
		/// redrawn.
		/// </summary>
		protected override void OnMouseLeave(int rowIndex)
		{
			//OnMouseLeave() overridden from DataGridViewCell
			if(!MyDropDownActive)
			{
				bool Redraw = false;
				RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
				
				foreach(LLRichDataGridViewCellButton MyButton in owningEntryColumn.CellButtonStyle.Buttons)
				{
					LLRichDataGridViewCellButtonState MyState = GetButtonState(MyButton);
					
					if((MyState.UpControlState != ControlStates.Normal) || (MyState.UpControlState != ControlStates.Disabled))
					{
						MyState.UpControlState = ControlStates.Normal;
						Redraw = true;
					}
					
					if((MyState.DownControlState != ControlStates.Normal) || (MyState.DownControlState != ControlStates.Disabled))
					{
						MyState.DownControlState = ControlStates.Normal;
						Redraw = true;
					}
				}
				
				if(Redraw)
				{
					// The cell is invalidated only when some state was changed in the loop.
					DataGridView.InvalidateCell(this);
				}
			}
			
			base.OnMouseLeave(rowIndex);
		}
		
		#endregion
		
		#region Internal Functions
		
		/// <summary>
		/// Places an image of the given size inside the rectangle. For example, MiddleCenter in
		/// (10,20,40,30) with a 16x16 image gives X = 10 + (40 - 16) / 2 = 22 and Y = 20 + (30 -
		/// 16) / 2 = 27. An alignment not listed gives (0,0).
		/// </summary>
		private Point GetImageLocation(Rectangle MyRectangle,Size MyImageSize,ContentAlignment MyImageAlign)
		{
			int Y = 0;
			int X = 0;
			
			switch(MyImageAlign)
	        {
				case ContentAlignment.BottomCenter:
					Y = (MyRectangle.Bottom - MyImageSize.Height);
					X = ((MyRectangle.Width - MyImageSize.Width) / 2) + MyRectangle.Left;
					break;
				case ContentAlignment.BottomLeft:
					Y = (MyRectangle.Bottom - MyImageSize.Height);
					X = MyRectangle.Left;
					break;
				case ContentAlignment.BottomRight:
					Y = (MyRectangle.Bottom - MyImageSize.Height);
					X = (MyRectangle.Right - MyImageSize.Width);
					break;
				case ContentAlignment.MiddleCenter:
					Y = ((MyRectangle.Height - MyImageSize.Height) / 2) + MyRectangle.Top;
					X = ((MyRectangle.Width - MyImageSize.Width) / 2) + MyRectangle.Left;
					break;
				case ContentAlignment.MiddleLeft:
					Y = ((MyRectangle.Height - MyImageSize.Height) / 2) + MyRectangle.Top;
					X = MyRectangle.Left;
					break;
				case ContentAlignment.MiddleRight:
					Y = ((MyRectangle.Height - MyImageSize.Height) / 2) + MyRectangle.Top;
					X = (MyRectangle.Right - MyImageSize.Width);
					break;
				case ContentAlignment.TopCenter:
					Y = MyRectangle.Top;
					X = ((MyRectangle.Width - MyImageSize.Width) / 2) + MyRectangle.Left;
					break;
				case ContentAlignment.TopLeft:
					Y = MyRectangle.Top;
					X = MyRectangle.Left;
					break;
				case ContentAlignment.TopRight:
					Y = MyRectangle.Top;
					X = (MyRectangle.Right - MyImageSize.Width);
					break;
	        }
			
			return(new Point(X,Y));
		}
		
		private ContentAlignment DataGridViewContentAlignmentToContentAlignment(DataGridViewContentAlignment alignment)
		{
			//DataGridViewContentAlignmentToContentAlignment() converts the specifed DataGridViewContentAlignment into a ContentAlignment
			ContentAlignment MyContentAlignment = ContentAlignment.MiddleLeft;
			
			// MiddleLeft, NotSet and any other value not listed keep the MiddleLeft default.
			switch(alignment)
	        {
				case DataGridViewContentAlignment.BottomCenter:
					MyContentAlignment = ContentAlignment.BottomCenter;
					break;
				case DataGridViewContentAlignment.BottomLeft:
					MyContentAlignment = ContentAlignment.BottomLeft;
					break;
				case DataGridViewContentAlignment.BottomRight:
					MyContentAlignment = ContentAlignment.BottomRight;
					break;
				case DataGridViewContentAlignment.MiddleCenter:
					MyContentAlignment = ContentAlignment.MiddleCenter;
					break;
				case DataGridViewContentAlignment.MiddleRight:
					MyContentAlignment = ContentAlignment.MiddleRight;
					break;
				case DataGridViewContentAlignment.TopCenter:
					MyContentAlignment = ContentAlignment.TopCenter;
					break;
				case DataGridViewContentAlignment.TopLeft:
					MyContentAlignment = ContentAlignment.TopLeft;
					break;
				case DataGridViewContentAlignment.TopRight:
					MyContentAlignment = ContentAlignment.TopRight;
					break;
	        }
			
			return(MyContentAlignment);
		}
		
		/// <summary>
		/// Used by PrivateShowDropDown to find which side of the cell a button really sits on.
		/// </summary>
		protected LeftRightAlignment RtlTranslateLeftRight(LeftRightAlignment alignment)
		{
			//RtlTranslateLeftRight() Translate the LeftRightAlignment depending on RightToLeft Mode
			if(DataGridView.RightToLeft == RightToLeft.Yes)
			{
				if(alignment == LeftRightAlignment.Left)
				{
					return(LeftRightAlignment.Right);
				}
				
				return(LeftRightAlignment.Left);
			}
			
			return(alignment);
		}
		
		/// <summary>
		/// Works only while buttons are visible. Each button part, top or bottom, is handled on its
		/// own. A part under the point takes the target look, and any other part returns to Normal.
		/// Click handling starts only when a part newly becomes Pressed, and if more than one does,
		/// the last one found wins. The drop-down handlers call this with Point.Empty to reset the
		/// looks after closing.
		/// </summary>
		private void CheckButtonStates(Point MyMouseLocation,bool IsMouseDown)
		{
			//CheckButtonStates() checks if any button should be displayed as down.
			if(ShouldDrawButtons())
			{
				bool Redraw = false;
				RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
				LLRichDataGridViewCellButtonClickEventArgs ButtonClickArgs = null;

				ControlStates MyControlState = ControlStates.Hover;
				
				if(IsMouseDown)
				{
					MyControlState = ControlStates.Pressed;
				}
				
				foreach(LLRichDataGridViewCellButton MyButton in owningEntryColumn.CellButtonStyle.Buttons)
				{
					LLRichDataGridViewCellButtonState MyState = GetButtonState(MyButton);
					
					if(MyState.UpRectangle.Contains(MyMouseLocation))
					{
						if(MyState.UpControlState != MyControlState)
						{
							MyState.UpControlState = MyControlState;
							
							// A part already Pressed does not raise a second click while the
							// button is held.
							if(MyControlState == ControlStates.Pressed)
							{
								ButtonClickArgs = new LLRichDataGridViewCellButtonClickEventArgs(this,MyButton,LLRichDataGridViewCellButtonParts.Top);
							}

							Redraw = true;
						}
					}
					else if(MyState.UpControlState != ControlStates.Normal)
					{
						MyState.UpControlState = ControlStates.Normal;
						Redraw = true;
					}

					if(MyState.DownRectangle.Contains(MyMouseLocation))
					{
						if(MyState.DownControlState != MyControlState)
						{
							MyState.DownControlState = MyControlState;
							
							if(MyControlState == ControlStates.Pressed)
							{
								ButtonClickArgs = new LLRichDataGridViewCellButtonClickEventArgs(this,MyButton,LLRichDataGridViewCellButtonParts.Bottom);
							}
							
							Redraw = true;
						}
					}
					else if(MyState.DownControlState != ControlStates.Normal)
					{
						MyState.DownControlState = ControlStates.Normal;
						Redraw = true;
					}
				}
				
				// The cell is invalidated once after all buttons are checked, not once per change.
				if(Redraw)
				{
					DataGridView.InvalidateCell(this);
				}
				
				#region CellButtonClick Event
				
				if(ButtonClickArgs != null)
				{
					#region Spin Button Click
					
					// Spin buttons step the number only under Numeric validation, when it is not
					// read-only and the increment is non-zero.
					if(ButtonClickArgs.CellButton.ButtonType == LLRichDataGridViewCellButtonTypes.Spin)
					{
						if(
						   //Current Validation Type = Numeric
						   (owningEntryColumn.ValidationStyle.ValidationType == ValidationTypes.Numeric) &&
						   //Validator is not read only
						   (owningEntryColumn.ValidationStyle.ReadOnly == false) &&
						   //Increment does not equal 0
						   (owningEntryColumn.ValidationStyle.NumericValidationStyle.Increment != 0f)
						  )
						{
							// While editing, the value is taken from the validation style's
							// buffer. Otherwise it is the stored cell value.
							object MyValue = IsInEditMode ? owningEntryColumn.ValidationStyle.Value : this.Value;
							
							MyValue = (Convert.ToDouble((MyValue == null) || (MyValue == DBNull.Value) ? 0 : MyValue) + (ButtonClickArgs.ButtonPart == LLRichDataGridViewCellButtonParts.Top ? owningEntryColumn.ValidationStyle.NumericValidationStyle.Increment : -owningEntryColumn.ValidationStyle.NumericValidationStyle.Increment));
							
							// With a Maximum set, the stepped value is kept only if the numeric
							// validator accepts it, so steps past the range are dropped. Outside
							// edit mode that path writes the cell value.
							if(owningEntryColumn.ValidationStyle.NumericValidationStyle.Maximum.Trim() != string.Empty)
							{
								if(owningEntryColumn.ValidationStyle.NumericValidationStyle.Validate(MyValue))
								{
									if(IsInEditMode)
									{
										owningEntryColumn.ValidationStyle.Value = MyValue;
									}
									else
									{
										Value = MyValue;
									}
								}
							}
							else
							{
								if(IsInEditMode)
								{
									owningEntryColumn.ValidationStyle.Value = MyValue;
								}
								else
								{
									Value = MyValue;
								}
							}
						}
					}
					#endregion
					#region DropDown Button Click
					
					else if(ButtonClickArgs.CellButton.ButtonType == LLRichDataGridViewCellButtonTypes.DropDown)
					{
						// A different button opens its drop-down. A second press on the open one
						// only clears the tracking fields.
						if(MyDropDownButton != ButtonClickArgs.CellButton)
						{
							MyDropDownButton = ButtonClickArgs.CellButton;
							
							PrivateShowDropDown();
						}
						else
						{
							MyDropDownButton = null;
							MyDropDownActive = false;
						}
					}
					#endregion
					
					((LLRichDataGridView)DataGridView).RaiseOnCellButtonClick(ButtonClickArgs);
				}
				#endregion
			}
		}

		/// <summary>
		/// Called from Paint, CheckButtonStates and PositionEditingControl's callers to decide
		/// whether buttons are shown for this cell.
		/// </summary>
		internal bool ShouldDrawButtons()
		{
			//ShouldDrawButtons() Determines the state of the cell to check if we should draw the buttons.
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
			
			// Starts as true, so Always and any value not listed show the buttons.
			bool DrawButtons = true;
			
			#region Determines When Buttons Visible
			
			switch(owningEntryColumn.CellButtonStyle.ButtonVisibility)
			{
				case CellButtonVisibility.EditingCell:
					
					DrawButtons = this.IsInEditMode;
					
					break;
				case CellButtonVisibility.FocusedCell:
					
					// Compared by reference: only the grid's current cell counts.
					DrawButtons = DataGridView.CurrentCell == this;

					break;
				case CellButtonVisibility.FocusedRow:
					
					DrawButtons = (DataGridView.CurrentRow == OwningRow);

					break;
				case CellButtonVisibility.Always:
					
					//By Default Should Draw Button Is True
					
					break;
			}
			#endregion
			
			return(DrawButtons);
		}
		
		/// <summary>
		/// Starts from the cell bounds shrunk by 1 px on each side and by 1 more px in height. Each
		/// button in list order takes its width plus ButtonGap from the leading or trailing edge,
		/// and what is left becomes EntryRectangle. For example, a cell (0,0,120,24) gives the area
		/// (1,1,118,21). One leading 16 px button with gap 2 sits at (1,1,16,21) and leaves
		/// (19,1,100,21), so EntryRectangle is (20,1,96,21).
		/// </summary>
		internal void PositionCellElements(Graphics MyGraphics,Rectangle MyCellBounds)
		{
			//PositionCellElements() goes through each button and positions the button rectangles
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;

			int DefaultButtonWidth = 16;
			
			Rectangle MyReturnRectangle = MyCellBounds;	
			
			Rectangle MyButtonRectangle = MyCellBounds;
			
			MyButtonRectangle.Inflate(-1,-1);
			MyButtonRectangle.Height -= 1;
			
			MyReturnRectangle.Inflate(-1,-1);
			MyReturnRectangle.Height -= 1;
			
			Size NormalSize = Size.Empty;
			
			// A set ButtonSize height is limited to the available height. Zero or less means the
			// full available height.
			if(owningEntryColumn.CellButtonStyle.ButtonSize.Height > 0)
			{
				if(MyButtonRectangle.Height > owningEntryColumn.CellButtonStyle.ButtonSize.Height)
		        {
					NormalSize.Height = owningEntryColumn.CellButtonStyle.ButtonSize.Height;
		        }
				else
				{
					NormalSize.Height = MyButtonRectangle.Height;
				}
			}
			else
			{
				NormalSize.Height = MyButtonRectangle.Height;
			}
			
			if(owningEntryColumn.CellButtonStyle.ButtonSize.Width > 0)
			{
				if(MyButtonRectangle.Height > owningEntryColumn.CellButtonStyle.ButtonSize.Width)
	            {
					NormalSize.Width = owningEntryColumn.CellButtonStyle.ButtonSize.Width;
				}
				else
				{
					NormalSize.Width = MyButtonRectangle.Height;
				}
			}
			else if(MyButtonRectangle.Height > DefaultButtonWidth)
			{
				NormalSize.Width = DefaultButtonWidth;
			}
	        else
	        {
				NormalSize.Width = MyButtonRectangle.Height;
	        }
			
			foreach(LLRichDataGridViewCellButton MyButton in owningEntryColumn.CellButtonStyle.Buttons)
			{
				LLRichDataGridViewCellButtonState MyState = GetButtonState(MyButton);
				
				Size MyTextSize = MyButton.TextStyle.CalculateTextImageContentSize(MyGraphics,
				                                                               MyButton.ForegroundImageStyle.RealImageSize,
				                                                               DataGridView.RightToLeft);
				
				Size MyRectangleSize = new Size(NormalSize.Width,NormalSize.Height);
				
				// Only Plain buttons widen to fit their measured text and image.
				if((MyButton.ButtonType == LLRichDataGridViewCellButtonTypes.Plain) && (MyRectangleSize.Width < MyTextSize.Width))
				{
					MyRectangleSize.Width = MyTextSize.Width;
				}
				
				// A Left button in left-to-right, or a Right button in right-to-left, is laid out
				// from the left edge. Every other case is laid out from the right edge.
				if(((MyButton.ButtonPosition == LeftRightAlignment.Left) && (DataGridView.RightToLeft == RightToLeft.No)) || ((MyButton.ButtonPosition == LeftRightAlignment.Right) && (DataGridView.RightToLeft == RightToLeft.Yes)))
				{
					//Drawing Direction = Left To Right
					
					#region IncrementDecrement Button Type
					
					if(MyButton.ButtonType == LLRichDataGridViewCellButtonTypes.Spin)
	                {
						// A spin button is split into two halves. The top half gets the
						// rounded-down height and the bottom half the rest. For example, height 21
						// gives a top of 10 and a bottom of 11 that starts 10 px lower.
						MyState.UpRectangle = new Rectangle(new Point(MyButtonRectangle.Location.X,((MyButtonRectangle.Size.Height - MyRectangleSize.Height) / 2) + MyButtonRectangle.Location.Y),new Size(MyRectangleSize.Width,MyRectangleSize.Height / 2));
						MyState.DownRectangle = new Rectangle(new Point(MyButtonRectangle.Location.X,((MyButtonRectangle.Size.Height - MyRectangleSize.Height) / 2) + MyButtonRectangle.Location.Y + (MyRectangleSize.Height / 2)),new Size(MyRectangleSize.Width,MyRectangleSize.Height - (MyRectangleSize.Height / 2)));
	                }
					#endregion
					#region Other Buttons
					
					else
					{
						MyState.UpRectangle = new Rectangle(new Point(MyButtonRectangle.Location.X,((MyButtonRectangle.Size.Height - MyRectangleSize.Height) / 2) + MyButtonRectangle.Location.Y),MyRectangleSize);
					}
					#endregion
					
					// Both the remaining area and the entry area move right past this button and
					// its gap.
					MyButtonRectangle.Size = new Size(MyButtonRectangle.Size.Width - MyRectangleSize.Width - owningEntryColumn.CellButtonStyle.ButtonGap,MyButtonRectangle.Size.Height);
					MyButtonRectangle.Location = new Point(MyButtonRectangle.Location.X + MyRectangleSize.Width + owningEntryColumn.CellButtonStyle.ButtonGap,MyButtonRectangle.Location.Y);
					
					MyReturnRectangle.Size = new Size(MyButtonRectangle.Width,MyReturnRectangle.Size.Height);
					MyReturnRectangle.Location = new Point(MyButtonRectangle.Location.X,MyReturnRectangle.Location.Y);
				}
				else
				{
					//Drawing Direction = Right To Left

					#region IncrementDecrement Button Type
					
					if(MyButton.ButtonType == LLRichDataGridViewCellButtonTypes.Spin)
					{
						// On the trailing side, the button is placed at the right end of the
						// remaining area, with the gap between it and that end.
						MyState.UpRectangle = new Rectangle(new Point(MyButtonRectangle.Location.X + MyButtonRectangle.Size.Width - MyRectangleSize.Width - owningEntryColumn.CellButtonStyle.ButtonGap,((MyButtonRectangle.Size.Height - MyRectangleSize.Height) / 2) + MyButtonRectangle.Location.Y),new Size(MyRectangleSize.Width,MyRectangleSize.Height / 2));
						MyState.DownRectangle = new Rectangle(new Point(MyButtonRectangle.Location.X + MyButtonRectangle.Size.Width - MyRectangleSize.Width - owningEntryColumn.CellButtonStyle.ButtonGap,((MyButtonRectangle.Size.Height - MyRectangleSize.Height) / 2) + MyButtonRectangle.Location.Y + (MyRectangleSize.Height / 2)),new Size(MyRectangleSize.Width,MyRectangleSize.Height - (MyRectangleSize.Height / 2)));
					}
					#endregion
					#region Other Buttons
					
					else
					{
						MyState.UpRectangle = new Rectangle(new Point(MyButtonRectangle.Location.X + MyButtonRectangle.Size.Width - MyRectangleSize.Width - owningEntryColumn.CellButtonStyle.ButtonGap,((MyButtonRectangle.Size.Height - MyRectangleSize.Height) / 2) + MyButtonRectangle.Location.Y),MyRectangleSize);
					}
					#endregion
					
					// From the right, only the width shrinks, because the left edge of the
					// remaining area stays put.
					MyButtonRectangle.Size = new Size(MyButtonRectangle.Size.Width - MyRectangleSize.Width - owningEntryColumn.CellButtonStyle.ButtonGap,MyButtonRectangle.Size.Height);
					
					MyReturnRectangle.Size = new Size(MyButtonRectangle.Width,MyReturnRectangle.Size.Height);
				}
				
				// Every button's border shape is set to all sides on each layout pass.
				MyButton.MyBorderStyle.BorderShape = new BorderShape(BorderShapes.All,BorderShapes.All,BorderShapes.All,BorderShapes.All);
			}
			
			// The entry area is moved 1 px in and narrowed by 4 px, giving padding between the
			// text and the buttons.
			EntryRectangle = new Rectangle(new Point(MyReturnRectangle.Location.X + 1,MyReturnRectangle.Location.Y),new Size(MyReturnRectangle.Size.Width - 4,MyReturnRectangle.Size.Height));
		}
		
		/// <summary>
		/// Finds a state by linear search on button reference, or creates one and appends it. The
		/// list is only ever added to here.
		/// </summary>
		internal LLRichDataGridViewCellButtonState GetButtonState(LLRichDataGridViewCellButton MyButton)
		{
			//GetButtonState() Returns the state object for the button in its current state or creates a new state object for the button.
			foreach(LLRichDataGridViewCellButtonState MyState in ButtonStates)
			{
				if(MyState.Button == MyButton)
				{
					return(MyState);
				}
			}
			
			LLRichDataGridViewCellButtonState NewState = new LLRichDataGridViewCellButtonState();
			
			NewState.Button = MyButton;
			
			ButtonStates.Add(NewState);
			
			return(NewState);
		}
		
		void PrivateShowDropDown()
		{
			//PrivateShowDropDown() Shows the Drop Down for the CellEntry
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
			
			//Raise The On Dropping Down Event
			((LLRichDataGridView)DataGridView).RaiseOnDroppingDown(new LLRichDataGridViewCellButtonDropDownEventArgs(this,MyDropDownButton));
			
			LLRichDataGridViewCellButtonState MyState = GetButtonState(MyDropDownButton);

			if(MyDropDownButton.DropDownControl != null)
			{
				Rectangle MyRectangle = EntryRectangle;
				// The anchor is the screen point at the button's right edge and the entry area's
				// bottom. Each alignment case below moves it left.
				Point MyPoint = DataGridView.PointToScreen(new Point(MyState.UpRectangle.Right,MyRectangle.Bottom));
				
				// For Right alignment, a trailing button puts the popup's right edge at the
				// button's right edge. For example, anchor X 500 and width 200 give 300. A leading
				// button puts the popup's left edge at the button's left edge.
				if(MyDropDownButton.DropDownAlignment == LeftRightAlignment.Right)
				{
					//Check The RightToLeft Value
					if(RtlTranslateLeftRight(MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right)
					{
						MyPoint = new Point(MyPoint.X - MyDropDownButton.DropDownControl.Width,MyPoint.Y);
					}
					else
					{
						MyPoint = new Point(MyPoint.X - MyState.UpRectangle.Width,MyPoint.Y);
					}
				}
				else
				{
					// For Left alignment, a trailing button puts the popup's left edge at the
					// entry area's left edge. A leading button puts the popup's right edge at the
					// entry area's right edge.
					if(RtlTranslateLeftRight(MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right)
					{
						MyPoint = new Point(MyPoint.X - (MyState.UpRectangle.Right - MyRectangle.Left),MyPoint.Y);
					}
					else
					{
						MyPoint = new Point(MyPoint.X - (MyState.UpRectangle.Right - MyRectangle.Right) - MyDropDownButton.DropDownControl.Width,MyPoint.Y);
					}
				}
				
				#region MonthCalendar
				
				// A MonthCalendar gets DateSelected wired and is preselected with the current
				// value. A value that cannot convert to a date, such as DBNull, is ignored and the
				// previous selection stays.
				if(MyDropDownButton.DropDownControl is MonthCalendar)
				{
					MonthCalendar MyMonthCalendar = MyDropDownButton.DropDownControl as MonthCalendar;
					
					MyMonthCalendar.DateSelected += new DateRangeEventHandler(MyMonthCalendar_DateSelected);
					
					try
					{
						MyMonthCalendar.SelectionStart = IsInEditMode ? Convert.ToDateTime(owningEntryColumn.ValidationStyle.Value) : Convert.ToDateTime(Value);
						MyMonthCalendar.SelectionEnd = IsInEditMode ? Convert.ToDateTime(owningEntryColumn.ValidationStyle.Value) : Convert.ToDateTime(Value);

					}
					catch
					{
					}
				}
				#endregion
				#region ELCalendar
				
				else if(MyDropDownButton.DropDownControl.GetType().FullName == "Draterio.Windows.Forms.v1.EntryLib.ELCalendar")
				{
					// ELCalendar is matched by type name and reached through reflection. Its
					// private MyCalendarControl gets MyMainForm set to the grid's top-level
					// control, and any missing field is skipped.
					FieldInfo MyField = MyDropDownButton.DropDownControl.GetType().GetField("MyCalendarControl",BindingFlags.Instance | BindingFlags.NonPublic);
					
					if(MyField != null)
					{
						object MyValue = MyField.GetValue(MyDropDownButton.DropDownControl);
						
						if(MyValue != null)
						{
							FieldInfo MyMainFormField = MyValue.GetType().GetField("MyMainForm",BindingFlags.Instance | BindingFlags.NonPublic);
							
							if(MyMainFormField != null)
							{
								MyMainFormField.SetValue(MyValue,DataGridView.TopLevelControl);
							}
						}
					}
					
					// Subscribes to SelectionChanged, which is unsubscribed in
					// MyDropDownContainer_DropDownClosed.
					MyDropDownButton.DropDownControl.GetType().GetEvent("SelectionChanged").AddEventHandler(MyDropDownButton.DropDownControl,new EventHandler(DropDownCalendar_SelectionChanged));
					
					PropertyInfo propertyInfo = MyDropDownButton.DropDownControl.GetType().GetProperty("Value");
					
					if(propertyInfo != null)
					{
						try
						{
							// A value that cannot convert to a date sets the calendar's Value to
							// null.
							propertyInfo.SetValue(MyDropDownButton.DropDownControl,IsInEditMode ? Convert.ToDateTime(owningEntryColumn.ValidationStyle.Value) : Convert.ToDateTime(Value),null);
						}
						catch
						{
							propertyInfo.SetValue(MyDropDownButton.DropDownControl,null,null);
						}
					}
				}
				#endregion
				
				// ELCalculator gets OK and Cancel handlers. It starts from the current value as a
				// double, or 0 when that conversion fails.
				if(MyDropDownButton.DropDownControl.GetType().FullName == "Draterio.Windows.Forms.v1.EntryLib.ELCalculator")
				{
					MyDropDownButton.DropDownControl.GetType().GetEvent("OkButtonClick").AddEventHandler(MyDropDownButton.DropDownControl,new EventHandler(DropDownCalculator_OkButtonClick));
					MyDropDownButton.DropDownControl.GetType().GetEvent("CancelButtonClick").AddEventHandler(MyDropDownButton.DropDownControl,new EventHandler(DropDownCalculator_CancelButtonClick));
					
					PropertyInfo propertyInfo = MyDropDownButton.DropDownControl.GetType().GetProperty("Value");
					
					if(propertyInfo != null)
					{
						try
						{
							propertyInfo.SetValue(MyDropDownButton.DropDownControl,IsInEditMode ? Convert.ToDouble(owningEntryColumn.ValidationStyle.Value) : Convert.ToDouble(Value),null);
						}
						catch
						{
							propertyInfo.SetValue(MyDropDownButton.DropDownControl,0,null);
						}
					}
				}
				
				// Set before the popup opens, so OnMouseLeave keeps the button's pressed look
				// while it is shown.
				MyDropDownActive = true;
				
				// A new container is made for each opening and is disposed when it closes.
				MyDropDownContainer = new KDropDownContainer();
				
				// Copies the button's shadow setting. A value not listed leaves the container's
				// own default.
				switch(MyDropDownButton.DropDownShadowType)
				{
					case DropDownShadowTypes.NoShadow:
						MyDropDownContainer.ShadowType = DropDownShadowType.NoShadow;
						break;
					case DropDownShadowTypes.FixedSingle:
						MyDropDownContainer.ShadowType = DropDownShadowType.FixedSingle;
						break;
					case DropDownShadowTypes.Dynamic:
						MyDropDownContainer.ShadowType = DropDownShadowType.Dynamic;
						break;
				}
				
				//For RegionPath only
				if(MyDropDownButton.DropDownControl.GetType().GetInterface("IRegionPath") != null)
				{
					// Controls that implement IRegionPath pass their outline to the container.
					MyDropDownContainer.RegionPath = ((IRegionPath)MyDropDownButton.DropDownControl).RegionPath;
				}
				
				// The closed handler is wired before showing, so it is in place for any close.
				MyDropDownContainer.DropDownClosed += new EventHandler(MyDropDownContainer_DropDownClosed);
				MyDropDownContainer.ShowDropDown(MyDropDownButton.DropDownControl,MyPoint,255);
				
				// MyDropDownParent is set only after ShowDropDown, using the container's
				// RealDropDown.
				if(MyDropDownButton.DropDownControl.GetType().FullName == "Draterio.Windows.Forms.v1.EntryLib.ELCalendar")
				{
					FieldInfo MyField = MyDropDownButton.DropDownControl.GetType().GetField("MyCalendarControl",BindingFlags.Instance | BindingFlags.NonPublic);
					
					if(MyField != null)
					{
						object MyValue = MyField.GetValue(MyDropDownButton.DropDownControl);
						
						if(MyValue != null)
						{
							FieldInfo MyDropDownParentField = MyValue.GetType().GetField("MyDropDownParent",BindingFlags.Instance | BindingFlags.NonPublic);
							
							if(MyDropDownParentField != null)
							{
								MyDropDownParentField.SetValue(MyValue,MyDropDownContainer.RealDropDown);
							}
						}
					}
				}
				
				//Set Focus To The DropDown Control
				MyDropDownButton.DropDownControl.Select();
			}
			else if(MyDropDownButton.DropDownContextMenuStrip != null)
			{
				// A context menu uses the same anchor. For Right alignment, a trailing button puts
				// the menu's right edge at the button's right edge, and a leading button puts its
				// left edge at the button's left edge.
				Rectangle MyRectangle = EntryRectangle;
				Point MyPoint = DataGridView.PointToScreen(new Point(MyState.UpRectangle.Right,MyRectangle.Bottom));
				
				if(MyDropDownButton.DropDownAlignment == LeftRightAlignment.Right)
				{
					//Check The RightToLeft Value
					if(RtlTranslateLeftRight(MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right)
					{
						MyPoint = new Point(MyPoint.X - MyDropDownButton.DropDownContextMenuStrip.Width,MyPoint.Y);
					}
					else
					{
						MyPoint = new Point(MyPoint.X - MyState.UpRectangle.Width,MyPoint.Y);
					}
				}
				else
				{
					// For Left alignment, a trailing button puts the menu at the button's left
					// edge, and a leading button puts the menu's right edge at the button's right
					// edge.
					if(RtlTranslateLeftRight(MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right)
					{
						MyPoint = new Point(MyPoint.X - MyState.UpRectangle.Width,MyPoint.Y);
					}
					else
					{
						MyPoint = new Point(MyPoint.X - MyDropDownButton.DropDownContextMenuStrip.Width,MyPoint.Y);
					}
				}
				
				// Tracking is set before the menu shows. MyDropDownContextMenuStrip_Closed clears
				// it again.
				MyDropDownActive = true;
				
				MyDropDownButton.DropDownContextMenuStrip.Closed += new ToolStripDropDownClosedEventHandler(MyDropDownContextMenuStrip_Closed);
				MyDropDownButton.DropDownContextMenuStrip.Show(MyPoint);
			}
		}
		
		/// <summary>
		/// Unsubscribes first, so one pick is written only once. The end of the selected range goes
		/// to the edit buffer or the cell value. The container is then asked to close and the
		/// button looks are reset.
		/// </summary>
		void MyMonthCalendar_DateSelected(object sender,DateRangeEventArgs e)
		{
			//MyMonthCalendar_DateSelected() This event is calling when a value in the Month Calendar DropDownControl changes.
			MonthCalendar MyMonthCalendar = (MonthCalendar)sender;
			
			MyMonthCalendar.DateSelected -= new DateRangeEventHandler(MyMonthCalendar_DateSelected);
			
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
			
			if(IsInEditMode)
			{
				owningEntryColumn.ValidationStyle.Value = e.End;
			}
			else
			{
				Value = e.End;
			}

			if(MyDropDownContainer != null)
			{
				MyDropDownContainer.CloseDropDown();
			}
			
			// Point.Empty is passed so the button parts drop their Hover or Pressed look.
			CheckButtonStates(Point.Empty,false);
		}

		/// <summary>
		/// Resets the drop-down button look and tracking when its context menu closes, and returns
		/// focus to the editing control. The event args carry the button that was open before the
		/// field is cleared.
		/// </summary>
		void MyDropDownContextMenuStrip_Closed(object sender,ToolStripDropDownClosedEventArgs e)
		{
			//MyDropDownContextMenuStrip_Closed() This is the handler for the ContextMenuStrip's Closed Event
			((ToolStripDropDown)sender).Closed -= new ToolStripDropDownClosedEventHandler(MyDropDownContextMenuStrip_Closed);
			// The button's look becomes Hover or Normal depending on where the cursor is.
			if(MyDropDownButton != null)
			{
				LLRichDataGridViewCellButtonState ButtonState = GetButtonState(MyDropDownButton);
				
				DataGridView.PointToClient(Cursor.Position);
				
				if(ButtonState.UpRectangle.Contains(Cursor.Position))
				{
					MyDropDownButton.MyControlState = ControlStates.Hover;
				}
				else
				{
					MyDropDownButton.MyControlState = ControlStates.Normal;
				}
			}

			LLRichDataGridViewCellButton closedButton = MyDropDownButton;
			MyDropDownButton = null;
			MyDropDownActive = false;
			
			// Focus goes back to the editor, if one exists, so typing can continue.
			if(DataGridView.EditingControl != null)
			{
				DataGridView.EditingControl.Focus();
			}

			((LLRichDataGridView)DataGridView).RaiseOnDropDownClosed(new LLRichDataGridViewCellButtonDropDownEventArgs(this,closedButton));
		}

		/// <summary>
		/// Undoes what PrivateShowDropDown wired for the control type: event handlers and
		/// ELCalendar's private fields. It then sets the button's look, clears tracking, disposes
		/// the container and raises DropDownClosed with the button that was open.
		/// </summary>
		void MyDropDownContainer_DropDownClosed(object sender,EventArgs e)
		{
			//MyDropDownContainer_DropDownClosed() This event is calling when the DropDown Closes.
			if(MyDropDownButton != null)
			{
				LLRichDataGridViewCellButtonState ButtonState = GetButtonState(MyDropDownButton);
				
				#region MonthCalendar
				
				if(MyDropDownButton.DropDownControl is MonthCalendar)
				{
					MonthCalendar MyMonthCalendar = MyDropDownButton.DropDownControl as MonthCalendar;
					
					// Removing with a new delegate works because delegates compare equal by target
					// and method. If the handler was already removed, this has no effect.
					MyMonthCalendar.DateSelected -= new DateRangeEventHandler(MyMonthCalendar_DateSelected);
				}
				#endregion
				#region ELCalendar
				
				else if(MyDropDownButton.DropDownControl.GetType().FullName == "Draterio.Windows.Forms.v1.EntryLib.ELCalendar")
				{
					FieldInfo MyField = MyDropDownButton.DropDownControl.GetType().GetField("MyCalendarControl",BindingFlags.Instance | BindingFlags.NonPublic);

					if(MyField != null)
					{
						object MyValue = MyField.GetValue(MyDropDownButton.DropDownControl);
						
						if(MyValue != null)
						{
							FieldInfo MyMainFormField = MyValue.GetType().GetField("MyMainForm",BindingFlags.Instance | BindingFlags.NonPublic);
							
							if(MyMainFormField != null)
							{
								// Clears the references to the grid's form and the container that
								// were set when the drop-down opened.
								MyMainFormField.SetValue(MyValue,null);
							}
							
							MyMainFormField = MyValue.GetType().GetField("MyDropDownParent",BindingFlags.Instance | BindingFlags.NonPublic);
							
							if(MyMainFormField != null)
							{
								MyMainFormField.SetValue(MyValue,null);
							}
						}
					}
					
					// Removes the handler added by reflection in PrivateShowDropDown, matched the
					// same way by target and method.
					MyDropDownButton.DropDownControl.GetType().GetEvent("SelectionChanged").RemoveEventHandler(MyDropDownButton.DropDownControl,new EventHandler(DropDownCalendar_SelectionChanged));
				}
				#endregion
				else if(MyDropDownButton.DropDownControl.GetType().FullName == "Draterio.Windows.Forms.v1.EntryLib.ELCalculator")
				{
					MyDropDownButton.DropDownControl.GetType().GetEvent("OkButtonClick").RemoveEventHandler(MyDropDownButton.DropDownControl,new EventHandler(DropDownCalculator_OkButtonClick));
					MyDropDownButton.DropDownControl.GetType().GetEvent("CancelButtonClick").RemoveEventHandler(MyDropDownButton.DropDownControl,new EventHandler(DropDownCalculator_CancelButtonClick));
				}
				
				DataGridView.PointToClient(Cursor.Position);
				
				if(ButtonState.UpRectangle.Contains(Cursor.Position))
				{
					MyDropDownButton.MyControlState = ControlStates.Hover;
				}
				else
				{
					MyDropDownButton.MyControlState = ControlStates.Normal;
				}
			}

			// The button is kept before clearing so the closed event still reports it.
			LLRichDataGridViewCellButton closedButton = MyDropDownButton;
			MyDropDownButton = null;
			MyDropDownActive = false;
			
			// Disposed here. The next opening creates a fresh container.
			MyDropDownContainer.Dispose();
			MyDropDownContainer = null;
			
			((LLRichDataGridView)DataGridView).RaiseOnDropDownClosed(new LLRichDataGridViewCellButtonDropDownEventArgs(this,closedButton));
		}
		
		/// <summary>
		/// Focuses the editor, then copies the calendar's Value through reflection, but only under
		/// DateTime or String validation. Other types close without a change. Any exception while
		/// reading or writing is ignored, and the drop-down still closes.
		/// </summary>
		void DropDownCalendar_SelectionChanged(object sender,EventArgs e)
		{
			//DropDownCalendar_SelectionChanged() This is the handler for the Calendar DropDown Selection Changed Event
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
			
			if(DataGridView.EditingControl != null)
			{
				DataGridView.EditingControl.Focus();
			}
			
			try
			{
				if((owningEntryColumn.ValidationStyle.ValidationType == ValidationTypes.DateTime) || (owningEntryColumn.ValidationStyle.ValidationType == ValidationTypes.String))
				{
					PropertyInfo propertyInfo = sender.GetType().GetProperty("Value");
					
					if(propertyInfo != null)
					{
						if(IsInEditMode)
						{
							owningEntryColumn.ValidationStyle.Value = propertyInfo.GetValue(sender,null);
						}
						else
						{
							Value = propertyInfo.GetValue(sender,null);
						}
					}
				}
			}
			catch
			{
			}
			
			if(MyDropDownContainer != null)
			{
				MyDropDownContainer.CloseDropDown();
			}
			
			CheckButtonStates(Point.Empty,false);
		}
		
		/// <summary>
		/// Same flow as the calendar handler, but only Numeric or String validation accept the
		/// calculator's Value.
		/// </summary>
		void DropDownCalculator_OkButtonClick(object sender,EventArgs e)
		{
			//DropDownCalculator_OkButtonClick() This is the handler for the calculator OK Button
			RichDataGridViewEntryColumn owningEntryColumn = (RichDataGridViewEntryColumn)OwningColumn;
			
			if(DataGridView.EditingControl != null)
			{
				DataGridView.EditingControl.Focus();
			}
			
			try
			{
				if((owningEntryColumn.ValidationStyle.ValidationType == ValidationTypes.Numeric) || (owningEntryColumn.ValidationStyle.ValidationType == ValidationTypes.String))
				{
					PropertyInfo propertyInfo = sender.GetType().GetProperty("Value");
					
					if(propertyInfo != null)
					{
						if(IsInEditMode)
						{
							owningEntryColumn.ValidationStyle.Value = propertyInfo.GetValue(sender,null);
						}
						else
						{
							Value = propertyInfo.GetValue(sender,null);
						}
					}
				}
			}
			catch
			{
			}
			
			if(MyDropDownContainer != null)
			{
				MyDropDownContainer.CloseDropDown();
			}
			
			CheckButtonStates(Point.Empty,false);
		}
		
		/// <summary>
		/// Leaves the value unchanged. It only refocuses the editor, closes the container and
		/// resets the button looks.
		/// </summary>
		void DropDownCalculator_CancelButtonClick(object sender,EventArgs e)
		{
			//DropDownCalculator_CancelButtonClick() This is the handler for the calculator Cancel Button
			if(DataGridView.EditingControl != null)
			{
				DataGridView.EditingControl.Focus();
			}
			
			if(MyDropDownContainer != null)
			{
				MyDropDownContainer.CloseDropDown();
			}
			
			CheckButtonStates(Point.Empty,false);
		}

		#endregion
	}
}
