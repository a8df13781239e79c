/*
 * A grid cell that holds a decimal and draws it as a progress bar between its column's
 * ProgressMinimum and ProgressMaximum, with optional percentage text. Paint has the base draw only
 * the background and border, then adds the bar unless this cell is the one being edited. Editing
 * uses a progress editing control that takes its range from the column. The printing flag lets
 * print output reuse the same drawing.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
	using System;
	using System.Windows.Forms;
	using System.Drawing;
	using Draterio.Windows.Forms.v1.Common;
	
	internal class RichDataGridViewProgressCell : DataGridViewTextBoxCell
	{
		#region Function
		
		public RichDataGridViewProgressCell()
			: base()
		{
		}
		
		
		
		#endregion
		
		#region Base class Property Overrides
		
		public override Type FormattedValueType
		{
			get { return typeof(decimal); }
		}

		public override Type EditType
		{
			get { return typeof(RichDataGridViewProgressEditingControl); }
		}

		public override object DefaultNewRowValue
		{
			get { return 0; }
		}

		public override Type ValueType
		{
			get { return typeof(decimal); }
		}
		
		#endregion
		
		#region Base class Function Overrides
		
		public override void PositionEditingControl(bool setLocation, bool setSize, 
			Rectangle cellBounds, Rectangle cellClip, DataGridViewCellStyle cellStyle,
			bool singleVerticalBorderAdded, bool singleHorizontalBorderAdded, 
			bool isFirstDisplayedColumn, bool isFirstDisplayedRow)
		{
			if (EditingPanelPlacement.PlaceWithoutPanel(DataGridView, cellBounds))
				return;
			Rectangle NewBounds = PositionEditingPanel(cellBounds, cellClip, cellStyle,
				singleVerticalBorderAdded,singleHorizontalBorderAdded, isFirstDisplayedColumn,
				isFirstDisplayedRow);
			
			
			// The editor is one font line plus 3 pixels tall and is centered in the panel. For
			// example, a 40-pixel panel and a 13-pixel font give a height of 16 and a Y offset of
			// (40 - 16) / 2 = 12.
			Rectangle ProgressControlBounds = new Rectangle(NewBounds.X, 
				NewBounds.Y + (NewBounds.Height - (cellStyle.Font.Height + 3)) / 2 ,
				NewBounds.Width, cellStyle.Font.Height + 3);
			
			DataGridView.EditingControl.Bounds = ProgressControlBounds;
			// Only a transparent cell back color is replaced on the editing panel, and the system
			// window color takes its place.
			if (cellStyle.BackColor == Color.Transparent)
				DataGridView.EditingPanel.BackColor = SystemColors.Window;
		}

		public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
		{
			// Mono's DataGridViewTextBoxCell puts a TextBox of its own on the grid in place of this
			// cell's editor (its DataGridViewCell part only checks that an editor is there).
			if (Type.GetType("Mono.Runtime") == null)
				base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);
			RichDataGridViewProgressColumn localOwningProgressColumn = (RichDataGridViewProgressColumn)this.OwningColumn;
			
			RichDataGridViewProgressEditingControl localProgressEditingControl = 
				this.DataGridView.EditingControl as RichDataGridViewProgressEditingControl;
			localProgressEditingControl.BorderStyle = System.Windows.Forms.BorderStyle.None;
			localProgressEditingControl.Maximum = localOwningProgressColumn.ProgressMaximum;
			localProgressEditingControl.Minimum = localOwningProgressColumn.ProgressMinimum;
			// DBNull is mapped to null, which Convert.ToDecimal turns into 0, so an empty bound
			// cell opens the editor at zero.
			localProgressEditingControl.Value = Convert.ToDecimal(this.Value == DBNull.Value ? null : this.Value);
		}

		protected override object GetFormattedValue(object value, int rowIndex, ref DataGridViewCellStyle cellStyle,
			System.ComponentModel.TypeConverter valueTypeConverter, System.ComponentModel.TypeConverter formattedValueTypeConverter,
			DataGridViewDataErrorContexts context)
		{
			// A bound cell without a value has no decimal to show (Mono's base fails converting DBNull).
			return (value == DBNull.Value) ? null : base.GetFormattedValue(value, rowIndex, ref cellStyle,
				valueTypeConverter, formattedValueTypeConverter, context);
		}

		protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex,
			DataGridViewElementStates cellState, object value, object formattedValue, string errorText,
			DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle,
			DataGridViewPaintParts paintParts)
		{
			// An empty formatted value and a limited set of paint parts keep the base from drawing
			// the number as text; the bar and its text are drawn afterwards.
			base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState,
				value, "", errorText, cellStyle, advancedBorderStyle,
				DataGridViewPaintParts.Background | DataGridViewPaintParts.Border | 
				DataGridViewPaintParts.ContentBackground);
			
			// The cell currently being edited shows the editing control instead, so its bar is
			// drawn only when it is not that cell.
			if((DataGridView.IsCurrentCellInEditMode == false) || 
				((DataGridView.IsCurrentCellInEditMode == true) && 
				(DataGridView.CurrentCell != this)))
			{
				DrawCellForeground(graphics, cellBounds , value, false );
			}
		}
		
		#endregion
		
		#region Print Support

		internal void DrawCellForeground(Graphics graphics, Rectangle cellBounds , 
			object value, bool printing )
		{
			Rectangle ForegroundRectangle = Rectangle.Empty;
			
			Rectangle LocalRectangle = new Rectangle(cellBounds.X, cellBounds.Y,
				cellBounds.Width - 1, cellBounds.Height - 1);
			int TotalProgressWidth = 0;
			int CurrentProgressWidth = 0;
			
			RichDataGridViewProgressColumn localColumn = (RichDataGridViewProgressColumn)this.OwningColumn;
			// Maps the value to a whole percentage of the column range. For example, minimum 0,
			// maximum 200 and value 50 give (50 - 0) / 200 * 100 = 25.
			int ProgressPercentage = Convert.ToInt32((Convert.ToSingle(Convert.ToDecimal(value == DBNull.Value ? null : value) - 
				localColumn.ProgressMinimum)/Convert.ToSingle(localColumn.ProgressMaximum - localColumn.ProgressMinimum))*100.0F);
			
			// The bar width is that percentage of the inner width, so 25 % of a 99-pixel rectangle
			// gives 24.75, which rounds to 25 pixels.
			CurrentProgressWidth = Convert.ToInt32(Convert.ToSingle(ProgressPercentage)/100.0F * LocalRectangle.Width);
			
			// In right-to-left layout the bar grows from the right edge. With Left 10, width 99
			// and a 25-pixel bar, the bar starts at 99 - 25 + 10 = 84.
			if (localColumn.DataGridView.RightToLeft == RightToLeft.Yes)
				ForegroundRectangle = new Rectangle(LocalRectangle.Width - CurrentProgressWidth + LocalRectangle.Left, 
					LocalRectangle.Top, CurrentProgressWidth, LocalRectangle.Height);
			else
				ForegroundRectangle = new Rectangle(LocalRectangle.Left, 
					LocalRectangle.Top, CurrentProgressWidth, LocalRectangle.Height);

			
			Region OriginalClipRegion = null;
			if (graphics.Clip != null) OriginalClipRegion = graphics.Clip;

			
			System.Drawing.Drawing2D.GraphicsPath BorderGraphicsPath = 
				localColumn.ProgressBorderStyle.GetGraphicsPath(LocalRectangle);
			// The background style fills the whole border path first. The foreground then paints
			// the same path, but the clip limits it to the bar rectangle, so the bar's ends follow
			// the border shape.
			localColumn.ProgressBackgroundStyle.PaintPath(graphics, 
				BorderGraphicsPath, LocalRectangle, 
				localColumn.ProgressBorderStyle.BorderType == BorderTypes.Rounded);
			
			graphics.SetClip(ForegroundRectangle, System.Drawing.Drawing2D.CombineMode.Intersect);
			localColumn.ProgressForegroundStyle.PaintPath(graphics, 
				BorderGraphicsPath, LocalRectangle, 
				localColumn.ProgressBorderStyle.BorderType == BorderTypes.Rounded);

			
			if (OriginalClipRegion != null)
			{
				graphics.Clip = OriginalClipRegion;
				OriginalClipRegion.Dispose();
			}
			else graphics.ResetClip();
			// The border is drawn last and after the clip is restored, so it covers the edges of
			// both fills and is not cut by the bar clip.
			localColumn.ProgressBorderStyle.PaintWithGraphicsPath(graphics,
				BorderGraphicsPath, null,
				false, default(Office2003BorderColors));
			
			BorderGraphicsPath.Dispose();
			
			
			// The text is the raw value, not the percentage, with the percent sign on the side
			// chosen by PercentageAlignment, so 50 becomes "% 50" or "50 %".
			if ((localColumn.ProgressTextVisible) && 
				(value != null) && (value != DBNull.Value))
			{
				string Text;
				if (localColumn.PercentageAlignment == LeftRightAlignment.Left)
					Text = "% " + value.ToString();
				else Text = value.ToString() + " %";
				
				// When printing, the text is drawn with GDI+ DrawString, centered and trimmed with
				// an ellipsis. The method then returns before the TextRenderer path used on
				// screen.
				if(printing)
				{
					StringFormat Format = new StringFormat();
                    Format.FormatFlags = StringFormatFlags.LineLimit;
					Format.Trimming = StringTrimming.EllipsisCharacter;
					Format.LineAlignment = StringAlignment.Center;
					Format.Alignment = StringAlignment.Center;
					if (this.DataGridView.RightToLeft == RightToLeft.Yes)
						Format.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
					
					SolidBrush TextBrush = new SolidBrush(this.InheritedStyle.ForeColor);
					
					graphics.DrawString(Text, this.InheritedStyle.Font, 
					                    TextBrush, cellBounds, Format);
					Format.Dispose();
					TextBrush.Dispose();
					return;
				}
				
                TextFormatFlags Flags = TextFormatFlags.HorizontalCenter |
                    TextFormatFlags.VerticalCenter | TextFormatFlags.WordEllipsis;
                if (this.DataGridView.RightToLeft == RightToLeft.Yes)
                    Flags |= TextFormatFlags.RightToLeft;

                TextRenderer.DrawText(graphics, Text, this.InheritedStyle.Font,
                                      cellBounds, this.InheritedStyle.ForeColor, Flags);
			}
		}
		
		#endregion
		
	}
}
