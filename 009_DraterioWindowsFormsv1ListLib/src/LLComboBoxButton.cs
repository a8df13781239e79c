using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// Defines the additional buttons of the LLComboBox and LLRichComboBox.
	/// (Taken from EntryLib's ELComboBoxButton, the same button for ListLib's combos.)
	/// </summary>	
	[Serializable()]
	[TypeConverter(typeof(LLComboBoxButtonConverter))]
	public class LLComboBoxButton: EditorButtonBase
	{
		/// <summary>
		/// State of the lower spin half; MyControlState holds the upper half, or the whole
		/// drop-down button.
		/// </summary>
		internal ControlStates MyControlState2 = ControlStates.Normal;
		protected LLComboBoxButtonTypes PButtonType = LLComboBoxButtonTypes.DropDown;
		protected Color PForeColor = SystemColors.ControlText;
		protected LeftRightAlignment PButtonPosition = LeftRightAlignment.Right;
		protected Size PButtonSize = Size.Empty;
		/// <summary>
		/// Bounds of the lower spin half; only spin buttons use it.
		/// </summary>
		internal Rectangle MyButtonRectangle2 = Rectangle.Empty;
		internal BorderStyle MyBorderStyle2 = new BorderStyle();

        /// <summary>
        /// Initializes a new instance of the <see cref="LLComboBoxButton"/> class.
        /// </summary>
		public LLComboBoxButton()
		{
			
		}
        /// <summary>
        /// Gets a value indicating whether [is default].
        /// </summary>
        /// <value><c>true</c> if [is default]; otherwise, <c>false</c>.</value>
		#region Properties
		[Browsable(false)]
		public override bool IsDefault
		{
			get
			{
				// Counts as default only when the base settings and every property of this class
				// still hold their initial values; a new property needs adding here.
				return (
					base.IsDefault &&
					PButtonType == LLComboBoxButtonTypes.DropDown &&
                    PForeColor == SystemColors.ControlText &&
					PButtonPosition == LeftRightAlignment.Right &&
					PButtonSize == Size.Empty
					);
			}
		}
        /// <summary>
        /// Indicates the type of the LLComboBoxButton.
        /// </summary>
        /// <value>The type of the button.</value>
		[Description("Indicates the type of the LLComboBoxButton."),
		DefaultValue(LLComboBoxButtonTypes.DropDown),
		Category("Appearance")]
		public LLComboBoxButtonTypes ButtonType
		{
			get
			{
				return PButtonType;
			}
			set
			{
				PButtonType = value;
				// Every appearance setter repaints at once so the designer shows the change.
				DoRefresh();
			}
		}
        /// <summary>
        /// Indicates the Color of the Arrow for DropDown and Spin Button types to be drawn.
        /// </summary>
        /// <value>The color of the fore.</value>
		[Description("Indicates the Color of the Arrow for DropDown and Spin Button types to be drawn."),
		Category("Appearance")]
		public Color ForeColor
		{
			get
			{
				return PForeColor;
			}
			set
			{
				PForeColor = value;
				DoRefresh();
			}
		}
        /// <summary>
        /// Determines whether [is should serialize fore color].
        /// </summary>
        /// <returns>
        /// 	<c>true</c> if [is should serialize fore color]; otherwise, <c>false</c>.
        /// </returns>
		public bool ShouldSerializeForeColor()
		{
			// ForeColor has no DefaultValue attribute because a system colour is not a constant;
			// this method and ResetForeColor play that role for the designer.
			return !PForeColor.Equals(SystemColors.ControlText);
		}
        /// <summary>
        /// Resets the color of the fore.
        /// </summary>
		public void ResetForeColor() 
		{
			ForeColor = SystemColors.ControlText;
		}
        /// <summary>
        /// Indicates the position of the LLComboBoxButton.
        /// </summary>
        /// <value>The position of the button.</value>
		[Description("Indicates the position of the LLComboBoxButton."),
		DefaultValue(LeftRightAlignment.Right),
		Category("Appearance")]
		public LeftRightAlignment ButtonPosition
		{
			get
			{
				return PButtonPosition;
			}
			set
			{
				PButtonPosition = value;
				DoRefresh();
			}
		}
        /// <summary>
        /// Indicates the desired size of the LLComboBoxButton.
        /// </summary>
        /// <value>The size of the button.</value>
		[Description("Indicates the desired size of the LLComboBoxButton."),
		Category("Appearance")]
		public Size ButtonSize
		{
			get
			{
				return PButtonSize;
			}
			set
			{
				PButtonSize = value;
				DoRefresh();
			}
		}
        /// <summary>
        /// Determines whether [is should serialize button size].
        /// </summary>
        /// <returns>
        /// 	<c>true</c> if [is should serialize button size]; otherwise, <c>false</c>.
        /// </returns>
		public bool ShouldSerializeButtonSize()
		{
			// Size.Empty means no explicit size was requested, so it is not serialised.
			return !PButtonSize.Equals(Size.Empty);
		}
        /// <summary>
        /// Resets the size of the button.
        /// </summary>
		public void ResetButtonSize() 
		{
			ButtonSize = Size.Empty;
		}
		#endregion
		#region Methods
        /// <summary>
        /// Draws the button.
        /// </summary>
        /// <param name="MyGraphics">The my graphics.</param>
		internal void DrawButton(Graphics MyGraphics) 
		{
			switch (PButtonType)
			{
				case LLComboBoxButtonTypes.DropDown:
					DrawDropDownButton(MyGraphics);					
					break;
				case LLComboBoxButtonTypes.Spin:
					DrawSpinButton(MyGraphics);
					break;
			}
		}
		private void DrawDropDownButton(Graphics MyGraphics) 
		{
			switch (PVisualStyle)
			{
				case EditorButtonVisualStyles.System:
					DrawSystemDropDownButton(MyGraphics);
					break;
				default:
					DrawStandardDropDownButton(MyGraphics);
					break;
			}
		}
		private void DrawSystemDropDownButton(Graphics MyGraphics) 
		{
			// Theme rendering is used only when the button allows themes, the OS supports visual
			// styles, and the application has them enabled for the client area; otherwise the
			// classic ControlPaint look is drawn.
			if (PEnableThemes == true && 
				System.Windows.Forms.VisualStyles.VisualStyleRenderer.IsSupported == true &&
				(System.Windows.Forms.Application.VisualStyleState == System.Windows.Forms.VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled ||
				System.Windows.Forms.Application.VisualStyleState == System.Windows.Forms.VisualStyles.VisualStyleState.ClientAreaEnabled))
			{				
				System.Windows.Forms.VisualStyles.VisualStyleRenderer MyVisualStyleRenderer = null;
				// Every ControlStates value drawn here must have a case, or the renderer stays
				// null and DrawBackground throws.
				switch (MyControlState) 
				{
					case ControlStates.Normal:					
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Button.PushButton.Normal);
						break;
					case ControlStates.Disabled:						
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Button.PushButton.Disabled);
						break;
					case ControlStates.Hover:						
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Button.PushButton.Hot);
						break;
					case ControlStates.Pressed:						
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Button.PushButton.Pressed);
						break;
				}
				MyVisualStyleRenderer.DrawBackground(MyGraphics, MyButtonRectangle);					
			}
			else 
			{
				ButtonState MyButtonState = ButtonState.Normal;
				// Classic buttons have no hot look, so Hover maps to Normal just as an unlisted
				// state does.
				switch (MyControlState) 
				{
					case ControlStates.Disabled:
						MyButtonState = ButtonState.Inactive;
						break;
					case ControlStates.Hover:
						MyButtonState = ButtonState.Normal;
						break;
					case ControlStates.Pressed:
						MyButtonState = ButtonState.Pushed;
						break;
				}
				ControlPaint.DrawComboButton(MyGraphics, MyButtonRectangle, MyButtonState);					
			}
		}
		private void DrawStandardDropDownButton(Graphics MyGraphics) 
		{		
			// The shared styles are cloned so that state-specific updates only affect this paint
			// pass and never change the configured properties.
			PaintStyle MyPaintStyle = (PaintStyle) PBackgroundStyle.Clone();
			BorderStyle MyBorderStyle = (BorderStyle) this.MyBorderStyle.Clone();
			MyBorderStyle.SolidColor = PBorderColor;
			MyBorderStyle.BorderType = PBorderType;
			MyBorderStyle.SmoothingMode = PBorderSmoothingMode;
			TextStyle MyTextStyle = (TextStyle) PTextStyle.Clone();
			ForegroundImageStyle MyForegroundImageStyle = (ForegroundImageStyle) this.PForegroundImageStyle.Clone();			
			switch (MyControlState) 
			{
				case ControlStates.Disabled:
					PStateStyles.DisabledStyle.UpdateBorderStyle(MyBorderStyle);
					// The extra true argument is passed only for the Disabled state's image and
					// text updates.
					PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle, true);
					PStateStyles.DisabledStyle.UpdatePaintStyle(MyPaintStyle);
					PStateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle, true);
					break;
				case ControlStates.Hover:
					PStateStyles.HoverStyle.UpdateBorderStyle(MyBorderStyle);
					PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
					PStateStyles.HoverStyle.UpdatePaintStyle(MyPaintStyle);
					PStateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
					break;
				case ControlStates.Pressed:
					PStateStyles.PressedStyle.UpdateBorderStyle(MyBorderStyle);
					PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
					PStateStyles.PressedStyle.UpdatePaintStyle(MyPaintStyle);
					PStateStyles.PressedStyle.UpdateTextStyle(MyTextStyle);
					break;
			}
			DrawStandardStandardButtonBackground(MyGraphics, MyButtonRectangle, MyInnerRectangle, MyBorderStyle, MyPaintStyle, MyControlState);			
			DrawDownArrow(MyGraphics,MyBorderStyle.GetInnerRectangle(MyButtonRectangle, MyInnerRectangle));
			// The outline path is stored after drawing, taken from the same border style used to
			// paint it.
			MyGraphicsPath = MyBorderStyle.GetGraphicsPath(MyButtonRectangle);		
		}
		private void DrawSpinButton(Graphics MyGraphics) 
		{			
			switch (PVisualStyle)
			{
				case EditorButtonVisualStyles.System:
					DrawSystemSpinButton(MyGraphics);
					break;
				default:
					DrawStandardSpinButton(MyGraphics);
					break;
			}			
		}
		private void DrawSystemSpinButton(Graphics MyGraphics) 
		{
			if (PEnableThemes == true && 
				System.Windows.Forms.VisualStyles.VisualStyleRenderer.IsSupported == true &&
				(System.Windows.Forms.Application.VisualStyleState == System.Windows.Forms.VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled ||
				System.Windows.Forms.Application.VisualStyleState == System.Windows.Forms.VisualStyles.VisualStyleState.ClientAreaEnabled))
			{
				System.Windows.Forms.VisualStyles.VisualStyleRenderer MyVisualStyleRenderer = null;
				switch (MyControlState) 
				{
					case ControlStates.Normal:					
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Spin.Up.Normal);
						break;
					case ControlStates.Disabled:						
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Spin.Up.Disabled);
						break;
					case ControlStates.Hover:						
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Spin.Up.Hot);
						break;
					case ControlStates.Pressed:						
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Spin.Up.Pressed);
						break;
				}
				MyVisualStyleRenderer.DrawBackground(MyGraphics, MyButtonRectangle);					
			}
			else 
			{
				ButtonState MyButtonState = ButtonState.Normal;
				switch (MyControlState) 
				{
					case ControlStates.Disabled:
						MyButtonState = ButtonState.Inactive;
						break;
					case ControlStates.Hover:
						MyButtonState = ButtonState.Normal;
						break;
					case ControlStates.Pressed:
						MyButtonState = ButtonState.Pushed;
						break;
				}
				ControlPaint.DrawScrollButton(MyGraphics, MyButtonRectangle, ScrollButton.Up, MyButtonState);
			}

			
			// The lower half is drawn separately in MyButtonRectangle2 with its own state, so the
			// two halves of the spin button can show different states.
			if (PEnableThemes == true && 
				      System.Windows.Forms.VisualStyles.VisualStyleRenderer.IsSupported == true &&
				(System.Windows.Forms.Application.VisualStyleState == System.Windows.Forms.VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled ||
				System.Windows.Forms.Application.VisualStyleState == System.Windows.Forms.VisualStyles.VisualStyleState.ClientAreaEnabled))
			{
				System.Windows.Forms.VisualStyles.VisualStyleRenderer MyVisualStyleRenderer = null;
				switch (MyControlState2) 
				{
					case ControlStates.Normal:					
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Spin.Down.Normal);
						break;
					case ControlStates.Disabled:						
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Spin.Down.Disabled);
						break;
					case ControlStates.Hover:						
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Spin.Down.Hot);
						break;
					case ControlStates.Pressed:						
						MyVisualStyleRenderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Spin.Down.Pressed);
						break;
				}
				MyVisualStyleRenderer.DrawBackground(MyGraphics, MyButtonRectangle2);					
			}
			else 
			{
				ButtonState MyButtonState = ButtonState.Normal;
				switch (MyControlState2) 
				{
					case ControlStates.Disabled:
						MyButtonState = ButtonState.Inactive;
						break;
					case ControlStates.Hover:
						MyButtonState = ButtonState.Normal;
						break;
					case ControlStates.Pressed:
						MyButtonState = ButtonState.Pushed;
						break;
				}
				ControlPaint.DrawScrollButton(MyGraphics, MyButtonRectangle2, ScrollButton.Down, MyButtonState);
			}
		}
		private void DrawStandardSpinButton(Graphics MyGraphics) 
		{					
			// The outline spans both halves so the two backgrounds join into one bordered shape;
			// each half is then drawn through its own clip so only that half's state colours show.
			Rectangle MyRectangle = new Rectangle(MyButtonRectangle.Left, MyButtonRectangle.Top, MyButtonRectangle.Width, MyButtonRectangle.Height + MyButtonRectangle2.Height);
			PaintStyle MyPaintStyle = (PaintStyle) PBackgroundStyle.Clone();
			BorderStyle MyBorderStyle = (BorderStyle) this.MyBorderStyle.Clone();
			MyBorderStyle.SolidColor = PBorderColor;
			MyBorderStyle.BorderType = PBorderType;
			MyBorderStyle.SmoothingMode = PBorderSmoothingMode;
			switch (MyControlState) 
			{
				case ControlStates.Disabled:
					PStateStyles.DisabledStyle.UpdateBorderStyle(MyBorderStyle);					
					PStateStyles.DisabledStyle.UpdatePaintStyle(MyPaintStyle);
					break;
				case ControlStates.Hover:
					PStateStyles.HoverStyle.UpdateBorderStyle(MyBorderStyle);					
					PStateStyles.HoverStyle.UpdatePaintStyle(MyPaintStyle);
					break;
				case ControlStates.Pressed:
					PStateStyles.PressedStyle.UpdateBorderStyle(MyBorderStyle);					
					PStateStyles.PressedStyle.UpdatePaintStyle(MyPaintStyle);
					break;
			}

			#region ButtonRectangle
			// Clipping to the upper half keeps the full-height background from painting over the
			// lower half, which is drawn next with its own state.
			MyGraphics.SetClip(MyButtonRectangle);
			DrawStandardStandardButtonBackground(MyGraphics, MyRectangle, MyInnerRectangle, MyBorderStyle, MyPaintStyle, MyControlState);
			MyGraphics.ResetClip();
			#endregion

			// Fresh clones are needed because the state updates above changed the previous copies;
			// reusing them would carry the upper half's state into the lower half.
			MyPaintStyle = (PaintStyle) PBackgroundStyle.Clone();
			MyBorderStyle = (BorderStyle) this.MyBorderStyle.Clone();
			MyBorderStyle.SolidColor = PBorderColor;
			MyBorderStyle.BorderType = PBorderType;
			// The lower half follows MyControlState2, independent of MyControlState, so up and
			// down can hover or press separately.
			switch (MyControlState2) 
			{
				case ControlStates.Disabled:
					PStateStyles.DisabledStyle.UpdateBorderStyle(MyBorderStyle);					
					PStateStyles.DisabledStyle.UpdatePaintStyle(MyPaintStyle);
					break;
				case ControlStates.Hover:
					PStateStyles.HoverStyle.UpdateBorderStyle(MyBorderStyle);					
					PStateStyles.HoverStyle.UpdatePaintStyle(MyPaintStyle);
					break;
				case ControlStates.Pressed:
					PStateStyles.PressedStyle.UpdateBorderStyle(MyBorderStyle);					
					PStateStyles.PressedStyle.UpdatePaintStyle(MyPaintStyle);
					break;
			}
			#region ButtonRectangle2
			MyGraphics.SetClip(MyButtonRectangle2);
			DrawStandardStandardButtonBackground(MyGraphics, MyRectangle, MyInnerRectangle, MyBorderStyle, MyPaintStyle, MyControlState2);
			MyGraphics.ResetClip();
			#endregion
			
			// The stored path covers both halves, as one button outline for the whole spin
			// control.
			MyGraphicsPath = MyBorderStyle.GetGraphicsPath(MyRectangle);
			Rectangle MyButtonInnerRectangle = MyBorderStyle.GetInnerRectangle(MyButtonRectangle, MyInnerRectangle);
			DrawUpArrow(MyGraphics,MyButtonInnerRectangle);
			Rectangle MyButtonInnerRectangle2 = MyBorderStyle.GetInnerRectangle(MyButtonRectangle2, MyInnerRectangle);
			DrawDownArrow(MyGraphics,MyButtonInnerRectangle2);
					
			Pen DividerPen = new Pen(MyBorderStyle.SolidColor, 1);
			if (PVisualStyle == EditorButtonVisualStyles.Office2007) 
			{
				// In Office2007 the divider takes the colour of the more active half: Hover on
				// either half wins over Pressed, and otherwise the upper half's state is used.
				ControlStates DividerControlState = MyControlState;
				if (MyControlState == ControlStates.Hover || MyControlState2 == ControlStates.Hover) 
				{
					DividerControlState = ControlStates.Hover;
				}
				else if (MyControlState == ControlStates.Pressed || MyControlState2 == ControlStates.Pressed) 
				{
					DividerControlState = ControlStates.Pressed;
				}
				DividerPen.Color = MyBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, DividerControlState);
			}
			else if (PVisualStyle == EditorButtonVisualStyles.Office2003) 
			{
				DividerPen.Color = Office2003Colors.ToolStripEnd;
			}			
			// The divider runs along the top edge of the lower half; Right-1 keeps the line inside
			// the rectangle, since Right is one past the last pixel.
			MyGraphics.DrawLine(DividerPen, MyButtonRectangle2.Left, MyButtonRectangle2.Top, MyButtonRectangle2.Right-1, MyButtonRectangle2.Top);
			DividerPen.Dispose();
		}
		private void DrawDownArrow(Graphics MyGraphics, Rectangle MyRectangle) 
		{
			int x = 0, y = 0;
			// The arrow is 5 pixels wide and 3 high, centred in the rectangle; for a 15x11
			// rectangle at (0,0) it starts at x=5, y=4.
			x = (MyRectangle.Width-5)/2 + MyRectangle.Left;
			y = (MyRectangle.Height-3)/2 + MyRectangle.Top;				
			Pen MyPen = new Pen(PForeColor, 1);
			// Rows narrow from 5 pixels to 3 to 1, giving a downward-pointing triangle.
			MyGraphics.DrawLine(MyPen, x, y, x+4, y);
			MyGraphics.DrawLine(MyPen, x+1, y+1, x+3, y+1);
			MyGraphics.DrawLine(MyPen, x+2, y+1, x+2, y+2);
			MyPen.Dispose();
		}
		private void DrawUpArrow(Graphics MyGraphics, Rectangle MyRectangle) 
		{
			int x = 0, y = 0;
			x = (MyRectangle.Width-5)/2 + MyRectangle.Left;
			y = (MyRectangle.Height-3)/2 + MyRectangle.Top;			
			Pen MyPen = new Pen(PForeColor, 1);
			// Same 5x3 box as the down arrow, with the rows reversed so the single pixel is on
			// top.
			MyGraphics.DrawLine(MyPen, x+2, y, x+2, y+1);
			MyGraphics.DrawLine(MyPen, x+1, y+1, x+3, y+1);
			MyGraphics.DrawLine(MyPen, x, y+2, x+4, y+2);
			MyPen.Dispose();
		}
		#endregion
	}
	
}
