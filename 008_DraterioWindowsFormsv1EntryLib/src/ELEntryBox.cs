using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Globalization;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	[LicenseProvider(typeof(KWF1LicenseProvider)), Designer(typeof(ELEntryBoxDesigner)), ToolboxItem(true), ToolboxBitmap(typeof(ELEntryBox), "ELEntryBox.ico"), DefaultBindingProperty("Value")]
	public class ELEntryBox : KCaptionControlBase
	{
		public delegate void ELEntryBoxButtonClickEventHandler(object sender, ELEntryBoxButtonClickEventArgs e);
		public delegate void ELEntryBoxDroppingDownEventHandler(object sender, ELEntryBoxDropDownEventArgs e);
		public delegate void ELEntryBoxDropDownClosedEventHandler(object sender, ELEntryBoxDropDownEventArgs e);

		private const int ButtonWidth = 16;

		[Category("Action"), Description("Occurs when an EntryBox button is clicked.")]
		public event ELEntryBox.ELEntryBoxButtonClickEventHandler ButtonClick;

		[Category("Action"), Description("Occurs when an EntryBox button is about to show it's DropDown part.")]
		public event ELEntryBox.ELEntryBoxDroppingDownEventHandler DroppingDown;

		[Category("Action"), Description("Occurs when an EntryBox button's DropDown part is closed.")]
		public event ELEntryBox.ELEntryBoxDropDownClosedEventHandler DropDownClosed;

		[Description("Occurs when value of Value property has changed on Control."), Category("Property Changed")]
		public event EventHandler ValueChanged;

		[Category("Appearance"), Description("Occurs whenever EditBox part needs to be drawn, in None validation type.")]
		public event DrawItemEventHandler DrawEditBox;

		private Draterio.Windows.Forms.v1.Common.KDropDownContainer MyDropDownContainer;

		private ELEntryBoxButton MyDropDownButton;

		private ELEntryBoxButton MyLastToolTipButton;

		private object MyLastValue;

		private object MyTempValue;

		private bool ValueSetDuringInitilization;

		private SectionsCollection PSections;

		private BaseDateTimeSection _CurrentSection;

		protected ValidationStyle PValidationStyle = new ValidationStyle();

		protected EntryBoxButtonStyle PButtonStyle = new EntryBoxButtonStyle();

		private Bitmap MyMaskedBitmap = new Bitmap(1, 1);

		private string PDateMask = string.Empty;

		private string PCustomMask = string.Empty;

		private int _SelectionPosition = -1;

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Category("Behavior"), Description("Indicates the ValidationStyle of the EntryBox control.")]
		public ValidationStyle ValidationStyle
		{
			get
			{
				return this.PValidationStyle;
			}
			set
			{
				// The old style is unhooked from events and the text box before replacement, so it
				// no longer drives this control.
				bool flag = this.PValidationStyle != null;
				if (flag)
				{
					this.PValidationStyle.ValidationPropertyChanged -= new EventHandler(this.ValidationStylePropertyChanged);
					this.PValidationStyle.MyPropertyChangedHandler -= new EventHandler(this.ValidationStylePropertyChanged);
					this.PValidationStyle.TextBox = null;
					this.PValidationStyle.UnhookKeyEvents(this.MyTextBox);
					this.PValidationStyle = null;
				}
				// A null value is not guarded and fails at the next line.
				this.PValidationStyle = value;
				this.PValidationStyle.ValidationPropertyChanged += new EventHandler(this.ValidationStylePropertyChanged);
				this.PValidationStyle.MyPropertyChangedHandler += new EventHandler(this.ValidationStylePropertyChanged);
				this.PValidationStyle.TextBox = this.MyTextBox;
				this.PValidationStyle.UpdateTextBox();
				this.ParseFormat();
				this.ValidationStylePropertyChanged(this, EventArgs.Empty);
			}
		}

		public bool ShouldSerializeValidationStyle()
		{
			return !this.PValidationStyle.IsDefault;
		}

		[Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("Indicates the ButtonStyle of the EntryBox control.")]
		public EntryBoxButtonStyle ButtonStyle
		{
			get
			{
				return this.PButtonStyle;
			}
			set
			{
				this.PButtonStyle = value;
				this.PButtonStyle.Parent = this;
				this.DoRefresh();
			}
		}

		public bool ShouldSerializeButtonStyle()
		{
			return !this.PButtonStyle.IsDefault;
		}

		[Bindable(true), Category("Appearance"), Description("Represents the value of the control."), DefaultValue(null), Editor(typeof(ObjectTypeUITypeEditor), typeof(UITypeEditor))]
		public object Value
		{
			get
			{
				return this.PValidationStyle.Value;
			}
			set
			{
				// During initialization the value is parked so OnFinishingInitialization can apply
				// it once the validation settings are complete.
				bool flag = base.Initializing;
				if (flag)
				{
					this.MyTempValue = value;
					this.ValueSetDuringInitilization = true;
				}
				// In the designer and during initialization, Mask validation ignores assigned
				// values.
				bool flag2 = base.DesignMode || base.Initializing;
				if (flag2)
				{
					bool flag3 = this.PValidationStyle.ValidationType == ValidationTypes.Mask;
					if (flag3)
					{
						return;
					}
				}
				this.PValidationStyle.Value = value;
				// A hidden text box (None or masked DateTime modes) does not repaint itself, so
				// the control redraws the value.
				bool flag4 = this.MyTextBox.Visible;
				if (!flag4)
				{
					this.DoRefresh();
				}
				this.CheckValueChanged(this.PValidationStyle.Value);
			}
		}

		[Browsable(false), Description("Gets the text as UnMasked if ValidationType is MaskValidationStyle, excluding literals."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string UnMaskedText
		{
			get
			{
				bool flag = this.PValidationStyle.ValidationType == ValidationTypes.Mask;
				string arg_15_0;
				if (flag)
				{
					arg_15_0 = this.PValidationStyle.MaskValidationStyle.GetUnmaskedText();
				}
				else
				{
					arg_15_0 = this.Text;
				}
				return arg_15_0;
			}
		}

		[Browsable(false), Description("The Text contained in EditBox."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Text
		{
			get
			{
				bool flag = this.PValidationStyle.ValidationType == ValidationTypes.Mask;
				string arg_15_0;
				if (flag)
				{
					arg_15_0 = this.PValidationStyle.Value.ToString();
				}
				else
				{
					arg_15_0 = this.MyTextBox.Text;
				}
				return arg_15_0;
			}
			set
			{
				try
				{
					bool flag = this.PValidationStyle.MyCurrentValidator != null;
					if (flag)
					{
						bool flag2 = this.PValidationStyle.ValidationType == ValidationTypes.Mask;
						if (flag2)
						{
							// A blank string resets the mask by re-assigning the same Mask, which
							// empties the entry.
							bool flag3 = value.Trim() == "";
							if (flag3)
							{
								this.PValidationStyle.MaskValidationStyle.Mask = this.PValidationStyle.MaskValidationStyle.Mask;
							}
							else
							{
								this.PValidationStyle.MaskValidationStyle.PasteText(0, value);
							}
						}
						else
						{
							// Text is parsed and written back through the validator so the box
							// shows the normalised form. Parse failures are swallowed and leave
							// the old value.
							object obj = this.PValidationStyle.MyCurrentValidator.Parse(value);
							this.MyTextBox.Text = this.PValidationStyle.MyCurrentValidator.ToString(obj);
							this.PValidationStyle.Value = obj;
						}
					}
					else
					{
						this.PValidationStyle.Value = value;
						this.MyTextBox.Text = value;
						this.DoRefresh();
					}
				}
				catch
				{
				}
				this.CheckValueChanged(this.PValidationStyle.Value);
			}
		}

		public ELEntryBox()
		{
			// The license check is skipped only when the control is created from inside its own
			// assembly.
			bool flag = Assembly.GetCallingAssembly() != typeof(ELEntryBox).Assembly;
			if (flag)
			{
				KWF1LicenseProvider.CheckLicense(typeof(ELEntryBox), this);
			}
			this.PValidationStyle.TextBox = this.MyTextBox;
			this.PButtonStyle.Parent = this;
			this.MyTextBox.Enter += new EventHandler(this.MyTextBox_Enter);
			this.MyTextBox.KeyDown += new KeyEventHandler(this.MyTextBox_KeyDown);
			this.MyTextBox.Validated += new EventHandler(this.MyTextBox_Validated);
			this.MyTextBox.VisibleChanged += new EventHandler(this.MyTextBox_VisibleChanged);
			this.PValidationStyle.ValidationPropertyChanged += new EventHandler(this.ValidationStylePropertyChanged);
			this.PValidationStyle.MyPropertyChangedHandler += new EventHandler(this.ValidationStylePropertyChanged);
			this.PSections = new SectionsCollection(this);
		}

		private void MyTextBox_Validated(object sender, EventArgs e)
		{
			this.CheckValueChanged(this.PValidationStyle.Value);
		}

		private void MyTextBox_VisibleChanged(object sender, EventArgs e)
		{
			// In None and masked DateTime modes the text box must stay hidden, so any attempt to
			// show it is undone at once.
			bool flag = (this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked) || this.PValidationStyle.ValidationType == ValidationTypes.None;
			if (flag)
			{
				bool visible = this.MyTextBox.Visible;
				if (visible)
				{
					this.MyTextBox.Visible = false;
					this.MyTextBox.TabStop = false;
				}
			}
		}

		protected override void OnGotFocus(EventArgs e)
		{
			bool flag = this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked;
			if (flag)
			{
				this.OnMaskedGotFocus(EventArgs.Empty);
			}
			base.OnGotFocus(e);
		}

		protected override void OnLostFocus(EventArgs e)
		{
			bool flag = this.PValidationStyle.ValidationType == ValidationTypes.None;
			if (flag)
			{
				bool flag2 = this.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Focus;
				if (flag2)
				{
					this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
					this.MySelected = false;
				}
				this.DoRefresh();
			}
			else
			{
				bool flag3 = this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked;
				if (flag3)
				{
					this.OnMaskedLostFocus(EventArgs.Empty);
				}
			}
			base.OnLostFocus(e);
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			// On re-entry, the drop-down tracking state is cleared.
			bool myDropDownActive = this.MyDropDownActive;
			if (myDropDownActive)
			{
				this.MyDropDownButton = null;
				this.MyDropDownActive = false;
			}
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			Point point = new Point(e.X, e.Y);
			base.OnMouseMove(e);
			foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
			{
				bool enabled = current.Enabled;
				if (!enabled)
				{
					continue;
				}
				EditorButtonVisualStyles visualStyle = current.VisualStyle;
				bool isButtonStyle = visualStyle == EditorButtonVisualStyles.Button;
				bool isPathStyle = visualStyle == EditorButtonVisualStyles.Symbol || visualStyle == EditorButtonVisualStyles.Graphics || visualStyle == EditorButtonVisualStyles.Shape;
				if (!isButtonStyle && !isPathStyle)
				{
					continue;
				}
				switch (current.ButtonType)
				{
				case EntryBoxButtonTypes.Standard:
				case EntryBoxButtonTypes.DropDown:
				{
					bool flag = isButtonStyle ? current.MyButtonRectangle.Contains(point) : current.MyGraphicsPath.IsVisible(point);
					if (flag)
					{
						if (current.MyControlState != ControlStates.Focus && e.Button == MouseButtons.None)
						{
							current.MyControlState = ControlStates.Focus;
							base.Invalidate(current.MyButtonRectangle, true);
							if (this.MyLastToolTipButton != current)
							{
								if (this.MyLastToolTipButton != null)
								{
									this.HideToolTip(this.MyLastToolTipButton);
								}
								this.ShowToolTip(current, e.Location);
							}
						}
						else if (current.MyControlState != ControlStates.Hover && e.Button == MouseButtons.Left)
						{
							current.MyControlState = ControlStates.Hover;
							base.Invalidate(current.MyButtonRectangle, true);
							if (this.MyLastToolTipButton != current)
							{
								if (this.MyLastToolTipButton != null)
								{
									this.HideToolTip(this.MyLastToolTipButton);
								}
								this.ShowToolTip(current, e.Location);
							}
						}
					}
					else if (current.MyControlState != ControlStates.None)
					{
						current.MyControlState = ControlStates.None;
						base.Invalidate(current.MyButtonRectangle, true);
						if (isButtonStyle || this.MyLastToolTipButton == current)
						{
							this.HideToolTip(current);
						}
					}
					break;
				}
				case EntryBoxButtonTypes.Spin:
					if (isButtonStyle)
					{
						if (current.MyButtonRectangle.Contains(point))
						{
							if (current.MyControlState != ControlStates.Focus && e.Button == MouseButtons.None)
							{
								current.MyControlState = ControlStates.Focus;
								base.Invalidate(current.MyButtonRectangle, true);
								if (this.MyLastToolTipButton != current)
								{
									if (this.MyLastToolTipButton != null)
									{
										this.HideToolTip(this.MyLastToolTipButton);
									}
									this.ShowToolTip(current, e.Location);
								}
							}
							else if (current.MyControlState != ControlStates.Hover && e.Button == MouseButtons.Left)
							{
								current.MyControlState = ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle, true);
								if (this.MyLastToolTipButton != current)
								{
									if (this.MyLastToolTipButton != null)
									{
										this.HideToolTip(this.MyLastToolTipButton);
									}
									this.ShowToolTip(current, e.Location);
								}
							}
						}
						else if (current.MyControlState != ControlStates.None)
						{
							current.MyControlState = ControlStates.None;
							base.Invalidate(current.MyButtonRectangle, true);
							// When the cursor leaves the top half of a spin button, the tooltip is
							// shown again rather than hidden, so it keeps following the bottom
							// half.
							if (this.MyLastToolTipButton != current)
							{
								if (this.MyLastToolTipButton != null)
								{
									this.HideToolTip(this.MyLastToolTipButton);
								}
								this.ShowToolTip(current, e.Location);
							}
						}
						if (current.MyButtonRectangle2.Contains(point))
						{
							if (current.MyControlState2 != ControlStates.Focus && e.Button == MouseButtons.None)
							{
								current.MyControlState2 = ControlStates.Focus;
								base.Invalidate(current.MyButtonRectangle2, true);
								if (this.MyLastToolTipButton != current)
								{
									if (this.MyLastToolTipButton != null)
									{
										this.HideToolTip(this.MyLastToolTipButton);
									}
									this.ShowToolTip(current, e.Location);
								}
							}
							else if (current.MyControlState2 != ControlStates.Hover && e.Button == MouseButtons.Left)
							{
								current.MyControlState2 = ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle2, true);
								if (this.MyLastToolTipButton != current)
								{
									if (this.MyLastToolTipButton != null)
									{
										this.HideToolTip(this.MyLastToolTipButton);
									}
									this.ShowToolTip(current, e.Location);
								}
							}
						}
						else if (current.MyControlState2 != ControlStates.None)
						{
							current.MyControlState2 = ControlStates.None;
							base.Invalidate(current.MyButtonRectangle2, true);
							this.HideToolTip(current);
						}
					}
					else if (current.MyGraphicsPath.IsVisible(point))
					{
						if (current.MyButtonRectangle.Contains(point))
						{
							if (current.MyControlState != ControlStates.Focus && e.Button == MouseButtons.None)
							{
								current.MyControlState = ControlStates.Focus;
								base.Invalidate(current.MyButtonRectangle, true);
								if (this.MyLastToolTipButton != current)
								{
									this.ShowToolTip(current, e.Location);
								}
							}
							else if (current.MyControlState != ControlStates.Hover && e.Button == MouseButtons.Left)
							{
								current.MyControlState = ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle, true);
								if (this.MyLastToolTipButton != current)
								{
									if (this.MyLastToolTipButton != null)
									{
										this.HideToolTip(this.MyLastToolTipButton);
									}
									this.ShowToolTip(current, e.Location);
								}
							}
							if (current.MyControlState2 != ControlStates.None)
							{
								current.MyControlState2 = ControlStates.None;
								base.Invalidate(current.MyButtonRectangle2, true);
								this.HideToolTip(current);
							}
						}
						else
						{
							if (current.MyControlState2 != ControlStates.Focus && e.Button == MouseButtons.None)
							{
								current.MyControlState2 = ControlStates.Focus;
								base.Invalidate(current.MyButtonRectangle2, true);
								if (this.MyLastToolTipButton != current)
								{
									if (this.MyLastToolTipButton != null)
									{
										this.HideToolTip(this.MyLastToolTipButton);
									}
									this.ShowToolTip(current, e.Location);
								}
							}
							else if (current.MyControlState2 != ControlStates.Hover && e.Button == MouseButtons.Left)
							{
								current.MyControlState2 = ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle2, true);
								if (this.MyLastToolTipButton != current)
								{
									if (this.MyLastToolTipButton != null)
									{
										this.HideToolTip(this.MyLastToolTipButton);
									}
									this.ShowToolTip(current, e.Location);
								}
							}
							if (current.MyControlState != ControlStates.None)
							{
								current.MyControlState = ControlStates.None;
								base.Invalidate(current.MyButtonRectangle, true);
								this.HideToolTip(current);
							}
						}
					}
					else
					{
						bool flag28 = current.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.None;
						if (flag28)
						{
							current.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
							base.Invalidate(current.MyButtonRectangle, true);
						}
						bool flag29 = current.MyControlState2 != Draterio.Windows.Forms.v1.Common.ControlStates.None;
						if (flag29)
						{
							current.MyControlState2 = Draterio.Windows.Forms.v1.Common.ControlStates.None;
							base.Invalidate(current.MyButtonRectangle2, true);
						}
						this.HideToolTip(current);
					}
					break;
				}
			}
		}

		private void ShowToolTip(ELEntryBoxButton MyButton, Point MyLocation)
		{
			// Only the first extender that holds a non-default tooltip for this button is used.
			foreach (Draterio.Windows.Forms.v1.Common.KRichToolTip current in MyButton.MyRichToolTipExtenders)
			{
				Draterio.Windows.Forms.v1.Common.KRichToolTipItem richToolTip = current.GetRichToolTip(MyButton);
				bool flag = !richToolTip.IsDefault;
				if (flag)
				{
					richToolTip.ShowWithDelay(base.PointToScreen(MyLocation));
					this.MyLastToolTipButton = MyButton;
					break;
				}
			}
		}

		private void HideToolTip(ELEntryBoxButton MyButton)
		{
			foreach (Draterio.Windows.Forms.v1.Common.KRichToolTip current in MyButton.MyRichToolTipExtenders)
			{
				Draterio.Windows.Forms.v1.Common.KRichToolTipItem richToolTip = current.GetRichToolTip(MyButton);
				bool flag = !richToolTip.IsDefault;
				if (flag)
				{
					richToolTip.Hide();
					this.MyLastToolTipButton = null;
					break;
				}
			}
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			// While a drop-down is open the mouse-leave is ignored, so the owning button keeps its
			// pressed look.
			bool myDropDownActive = this.MyDropDownActive;
			if (!myDropDownActive)
			{
				base.OnMouseLeave(e);
				foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
				{
					bool flag = current.MyControlState == Draterio.Windows.Forms.v1.Common.ControlStates.Focus || current.MyControlState == Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
					if (flag)
					{
						current.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
						base.Invalidate(current.MyButtonRectangle, true);
					}
					else
					{
						bool flag2 = current.ButtonType == EntryBoxButtonTypes.Spin;
						if (flag2)
						{
							bool flag3 = current.MyControlState2 == Draterio.Windows.Forms.v1.Common.ControlStates.Focus || current.MyControlState2 == Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
							if (flag3)
							{
								current.MyControlState2 = Draterio.Windows.Forms.v1.Common.ControlStates.None;
								base.Invalidate(current.MyButtonRectangle2, true);
							}
						}
					}
					this.HideToolTip(current);
				}
			}
		}

		private void MyTextBox_Enter(object sender, EventArgs e)
		{
			// Focusing the text box resets button hover states and hides tooltips, the same as a
			// mouse leave.
			this.OnMouseLeave(new EventArgs());
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			bool flag = false;
			base.OnMouseDown(e);
			Point point = new Point(e.X, e.Y);
			bool flag2 = e.Button == MouseButtons.Left;
			if (flag2)
			{
				foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
				{
					bool enabled = current.Enabled;
					if (!enabled)
					{
						continue;
					}
					EditorButtonVisualStyles visualStyle = current.VisualStyle;
					bool isButtonStyle = visualStyle == EditorButtonVisualStyles.Button;
					bool isPathStyle = visualStyle == EditorButtonVisualStyles.Symbol || visualStyle == EditorButtonVisualStyles.Graphics || visualStyle == EditorButtonVisualStyles.Shape;
					if (!isButtonStyle && !isPathStyle)
					{
						continue;
					}
					switch (current.ButtonType)
					{
					case EntryBoxButtonTypes.Standard:
					case EntryBoxButtonTypes.DropDown:
					{
						bool flag4 = isButtonStyle ? current.MyButtonRectangle.Contains(point) : current.MyGraphicsPath.IsVisible(point);
						if (flag4)
						{
							bool mySelected = this.MySelected;
							if (!mySelected)
							{
								base.Select();
							}
							bool flag5 = current.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
							if (flag5)
							{
								current.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle, true);
								flag = true;
								this.OnCustomClick(point);
							}
						}
						break;
					}
					case EntryBoxButtonTypes.Spin:
					{
						bool flag3 = isButtonStyle || current.MyGraphicsPath.IsVisible(point);
						if (flag3)
						{
							bool flag6 = current.MyButtonRectangle.Contains(point) && current.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
							if (flag6)
							{
								bool mySelected2 = this.MySelected;
								if (!mySelected2)
								{
									base.Select();
								}
								current.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle, true);
								flag = true;
								this.OnCustomClick(point);
							}
							bool flag7 = current.MyButtonRectangle2.Contains(point) && current.MyControlState2 != Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
							if (flag7)
							{
								bool mySelected3 = this.MySelected;
								if (!mySelected3)
								{
									base.Select();
								}
								current.MyControlState2 = Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle2, true);
								flag = true;
								this.OnCustomClick(point);
							}
						}
						break;
					}
					}
				}
			}
			bool flag8 = this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked;
			if (flag8)
			{
				// flag is true when a button consumed the click, so the edit box is not activated
				// for a button press.
				bool flag9 = !flag && this.MyEditBoxRectangle.Contains(new Point(e.X, e.Y));
				if (flag9)
				{
					bool flag10 = !this.MySelected;
					if (flag10)
					{
						this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Highlight;
						this.MySelected = true;
						base.Focus();
						this.DoRefresh();
					}
					this.OnMaskedMouseDown(new MouseEventArgs(e.Button, e.Clicks, e.X - this.MyTextBox.Left, e.Y - this.MyTextBox.Top, e.Delta));
				}
			}
			else
			{
				bool flag11 = this.PValidationStyle.ValidationType == ValidationTypes.None;
				if (flag11)
				{
					bool flag12 = !flag && this.MyEditBoxRectangle.Contains(new Point(e.X, e.Y));
					if (flag12)
					{
						bool flag13 = !this.MySelected;
						if (flag13)
						{
							this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Highlight;
							this.MySelected = true;
							base.Focus();
							this.DoRefresh();
						}
					}
				}
			}
			// A press that hit no button cancels any drop-down tracking, so the next drop-down
			// click opens instead of toggling.
			bool flag14 = !flag;
			if (flag14)
			{
				this.MyDropDownButton = null;
				this.MyDropDownActive = false;
			}
		}

		private bool OnCustomClick(Point MyCursorPosition)
		{
			bool result = false;
			foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
			{
				EditorButtonVisualStyles visualStyle = current.VisualStyle;
				bool isButtonStyle = visualStyle == EditorButtonVisualStyles.Button;
				bool isPathStyle = visualStyle == EditorButtonVisualStyles.Symbol || visualStyle == EditorButtonVisualStyles.Graphics || visualStyle == EditorButtonVisualStyles.Shape;
				if (!isButtonStyle && !isPathStyle)
				{
					continue;
				}
				switch (current.ButtonType)
				{
				case EntryBoxButtonTypes.Standard:
				case EntryBoxButtonTypes.DropDown:
				{
					bool flag2 = isButtonStyle ? current.MyButtonRectangle.Contains(MyCursorPosition) : current.MyGraphicsPath.IsVisible(MyCursorPosition);
					if (flag2)
					{
						bool flag6 = this.ButtonClick != null;
						if (flag6)
						{
							this.HideToolTip(current);
							ELEntryBoxButtonClickEventArgs e = new ELEntryBoxButtonClickEventArgs(current, ELEntryBoxButtonParts.Top);
							this.ButtonClick(this, e);
						}
						bool flag3 = current.ButtonType == EntryBoxButtonTypes.DropDown;
						if (flag3)
						{
							// Clicking the same drop-down button that is already open toggles it
							// off instead of reopening it.
							bool flag4 = this.MyDropDownButton != current;
							if (flag4)
							{
								this.MyDropDownButton = current;
								this.PrivateShowDropDown();
							}
							else
							{
								this.MyDropDownButton = null;
								this.MyDropDownActive = false;
							}
						}
						else
						{
							bool flag7 = this.MyDropDownButton != null;
							if (flag7)
							{
								this.MyDropDownButton = null;
								this.MyDropDownActive = false;
							}
						}
						result = true;
					}
					break;
				}
				case EntryBoxButtonTypes.Spin:
				{
					bool flag8;
					bool flag16;
					if (isButtonStyle)
					{
						flag8 = current.MyButtonRectangle.Contains(MyCursorPosition);
						flag16 = current.MyButtonRectangle2.Contains(MyCursorPosition);
					}
					else
					{
						// For path-drawn spin buttons, a hit inside the path but outside the top
						// rectangle counts as the bottom half.
						bool flag5 = current.MyGraphicsPath.IsVisible(MyCursorPosition);
						flag8 = flag5 && current.MyButtonRectangle.Contains(MyCursorPosition);
						flag16 = flag5 && !current.MyButtonRectangle.Contains(MyCursorPosition);
					}
					if (flag8)
					{
						bool flag9 = this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked && !this.PValidationStyle.ReadOnly;
						if (flag9)
						{
							// Date stepping needs a selected section. With nothing selected, the
							// spin click only raises ButtonClick.
							bool flag10 = this._SelectionPosition >= 0 && this.ProcessStep(true);
							if (flag10)
							{
								this.DoRefresh();
							}
						}
						else
						{
							bool flag11 = this.PValidationStyle.ValidationType == ValidationTypes.Numeric && !this.PValidationStyle.ReadOnly && this.PValidationStyle.NumericValidationStyle.Increment != 0f;
							if (flag11)
							{
								// Numeric step up. The result is checked against the validator
								// only when a Maximum is set, and a value that fails validation
								// leaves Value unchanged.
								object value = Convert.ToDouble(this.Value) + this.PValidationStyle.NumericValidationStyle.Increment;
								bool flag12 = this.PValidationStyle.NumericValidationStyle.Maximum.Trim() != string.Empty;
								if (flag12)
								{
									bool flag13 = this.PValidationStyle.NumericValidationStyle.Validate(value);
									if (flag13)
									{
										this.Value = value;
									}
								}
								else
								{
									this.Value = value;
								}
							}
						}
						bool flag14 = this.ButtonClick != null;
						if (flag14)
						{
							this.HideToolTip(current);
							ELEntryBoxButtonClickEventArgs e2 = new ELEntryBoxButtonClickEventArgs(current, ELEntryBoxButtonParts.Top);
							this.ButtonClick(this, e2);
						}
						bool flag15 = this.MyDropDownButton != null;
						if (flag15)
						{
							this.MyDropDownButton = null;
							this.MyDropDownActive = false;
						}
						result = true;
					}
					if (flag16)
					{
						bool flag17 = this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked && !this.PValidationStyle.ReadOnly;
						if (flag17)
						{
							bool flag18 = this._SelectionPosition >= 0 && this.ProcessStep(false);
							if (flag18)
							{
								this.DoRefresh();
							}
						}
						else
						{
							bool flag19 = this.PValidationStyle.ValidationType == ValidationTypes.Numeric && !this.PValidationStyle.ReadOnly && this.PValidationStyle.NumericValidationStyle.Increment != 0f;
							if (flag19)
							{
								// Numeric step down applies the increment without any validation.
								this.Value = Convert.ToDouble(this.Value) - this.PValidationStyle.NumericValidationStyle.Increment;
							}
						}
						bool flag20 = this.ButtonClick != null;
						if (flag20)
						{
							this.HideToolTip(current);
							ELEntryBoxButtonClickEventArgs e3 = new ELEntryBoxButtonClickEventArgs(current, ELEntryBoxButtonParts.Bottom);
							this.ButtonClick(this, e3);
						}
						bool flag21 = this.MyDropDownButton != null;
						if (flag21)
						{
							this.MyDropDownButton = null;
							this.MyDropDownActive = false;
						}
						result = true;
					}
					break;
				}
				}
			}
			return result;
		}

		protected override void OnClick(EventArgs e)
		{
			this.PointToClient(Control.MousePosition);
			base.OnClick(e);
		}

		private void MyTextBox_KeyDown(object sender, KeyEventArgs e)
		{
			foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
			{
				// Shortcut keys are compared against the full key data, modifiers included, and
				// only the first match is handled.
				bool flag = (int)current.Shortcut == (int)e.KeyData;
				if (flag)
				{
					// A keyboard shortcut is turned into a synthetic click at the horizontal
					// centre and a quarter of the way down the button rectangle, so it lands on
					// the top part of a spin button. The same applies to the second rectangle for
					// SecondShortcut.
					this.OnCustomClick(new Point(current.MyButtonRectangle.Left + current.MyButtonRectangle.Width / 2, current.MyButtonRectangle.Top + current.MyButtonRectangle.Height / 4));
					e.Handled = true;
					break;
				}
				bool flag2 = current.ButtonType == EntryBoxButtonTypes.Spin && (int)current.SecondShortcut == (int)e.KeyData;
				if (flag2)
				{
					this.OnCustomClick(new Point(current.MyButtonRectangle2.Left + current.MyButtonRectangle2.Width / 2, current.MyButtonRectangle2.Top + current.MyButtonRectangle2.Height / 4));
					e.Handled = true;
					break;
				}
			}
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			this.MyTextBox_KeyDown(this, e);
			base.OnKeyDown(e);
		}

		protected override Rectangle OnUpdateDistanceRectangle(Rectangle MyDistanceRectangle)
		{
			// With no ButtonSize set, the height is capped at the 16-pixel default button width.
			// Otherwise it is capped at the smaller positive side of ButtonSize.
			bool flag = this.PButtonStyle.ButtonSize == Size.Empty;
			if (flag)
			{
				bool flag2 = MyDistanceRectangle.Height > 16;
				if (flag2)
				{
					MyDistanceRectangle.Height = 16;
				}
			}
			else
			{
				bool flag3 = this.PButtonStyle.ButtonSize.Height > this.PButtonStyle.ButtonSize.Width && this.PButtonStyle.ButtonSize.Width > 0;
				if (flag3)
				{
					bool flag4 = MyDistanceRectangle.Height > this.PButtonStyle.ButtonSize.Width;
					if (flag4)
					{
						MyDistanceRectangle.Height = this.PButtonStyle.ButtonSize.Width;
					}
				}
				else
				{
					bool flag5 = this.PButtonStyle.ButtonSize.Width > this.PButtonStyle.ButtonSize.Height && this.PButtonStyle.ButtonSize.Height > 0;
					if (flag5)
					{
						bool flag6 = MyDistanceRectangle.Height > this.PButtonStyle.ButtonSize.Height;
						if (flag6)
						{
							MyDistanceRectangle.Height = this.PButtonStyle.ButtonSize.Height;
						}
					}
				}
			}
			return MyDistanceRectangle;
		}

		protected override void OnPositionTextBox(PositionTextBoxEventArgs e)
		{
			Rectangle textBoxRectangle = e.TextBoxRectangle;
			Rectangle rectangle = new Rectangle(textBoxRectangle.Location, e.TextBoxRectangle.Size);
			rectangle.Inflate(1, 0);
			bool flag = this.PEditBoxStyle.BorderStyle.BorderType == Draterio.Windows.Forms.v1.Common.BorderTypes.Style3D;
			if (flag)
			{
				rectangle.Inflate(1, 1);
			}
			else
			{
				rectangle.Inflate(0, 0);
			}
			Size size = Size.Empty;
			bool flag2 = this.PButtonStyle.ButtonSize.Height > 0;
			if (flag2)
			{
				bool flag3 = rectangle.Height > this.PButtonStyle.ButtonSize.Height;
				if (flag3)
				{
					size.Height = this.PButtonStyle.ButtonSize.Height;
				}
				else
				{
					size.Height = rectangle.Height;
				}
			}
			else
			{
				size.Height = rectangle.Height;
			}
			bool flag4 = this.PButtonStyle.ButtonSize.Width > 0;
			if (flag4)
			{
				// When ButtonSize.Width is set, the width is compared with the slot height, so
				// buttons never grow wider than the row is tall.
				bool flag5 = rectangle.Height > this.PButtonStyle.ButtonSize.Width;
				if (flag5)
				{
					size.Width = this.PButtonStyle.ButtonSize.Width;
				}
				else
				{
					size.Width = rectangle.Height;
				}
			}
			else
			{
				bool flag6 = rectangle.Height > 16;
				if (flag6)
				{
					size.Width = 16;
				}
				else
				{
					size.Width = rectangle.Height;
				}
			}
			bool flag7 = true;
			bool flag8 = true;
			foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
			{
				Size size2 = current.TextStyle.CalculateTextImageContentSize(e.Graphics, current.ForegroundImageStyle.RealImageSize, base.RightToLeft);
				bool flag9 = current.Text.Trim() != string.Empty;
				if (flag9)
				{
					size2.Width += size.Width - this.PEditBoxStyle.BorderStyle.GetInnerRectangle(new Rectangle(Point.Empty, size), this.MyEditBoxRectangle).Width;
				}
				Size size3 = new Size(size.Width, size.Height);
				// Only Standard buttons widen to fit their text and image. Spin and DropDown
				// buttons keep the computed square-ish size.
				bool flag10 = current.ButtonType == EntryBoxButtonTypes.Standard && size3.Width < size2.Width;
				if (flag10)
				{
					size3.Width = size2.Width;
				}
				bool flag11 = base.RtlTranslateLeftRight(current.ButtonPosition) == LeftRightAlignment.Left;
				if (flag11)
				{
					bool flag12 = current.ButtonType == EntryBoxButtonTypes.Spin;
					if (flag12)
					{
						// A spin button is split vertically. With an odd height the bottom half
						// takes the extra pixel: for example, height 17 gives a top of 8 and a
						// bottom of 9.
						current.MyButtonRectangle = new Rectangle(new Point(rectangle.Location.X, (rectangle.Size.Height - size3.Height) / 2 + rectangle.Location.Y), new Size(size3.Width, size3.Height / 2));
						current.MyButtonRectangle2 = new Rectangle(new Point(rectangle.Location.X, (rectangle.Size.Height - size3.Height) / 2 + rectangle.Location.Y + size3.Height / 2), new Size(size3.Width, size3.Height - size3.Height / 2));
					}
					else
					{
						current.MyButtonRectangle = new Rectangle(new Point(rectangle.Location.X, (rectangle.Size.Height - size3.Height) / 2 + rectangle.Location.Y), size3);
					}
					rectangle.Size = new Size(rectangle.Size.Width - size3.Width - this.PButtonStyle.ButtonGap, rectangle.Size.Height);
					rectangle.Location = new Point(rectangle.Location.X + size3.Width + this.PButtonStyle.ButtonGap, rectangle.Location.Y);
					e.Size = new Size(rectangle.Width, e.Size.Height);
					e.Location = new Point(rectangle.Location.X, e.Location.Y);
				}
				else
				{
					bool flag13 = current.ButtonType == EntryBoxButtonTypes.Spin;
					if (flag13)
					{
						current.MyButtonRectangle = new Rectangle(new Point(rectangle.Location.X + rectangle.Size.Width - size3.Width - this.PButtonStyle.ButtonGap, (rectangle.Size.Height - size3.Height) / 2 + rectangle.Location.Y), new Size(size3.Width, size3.Height / 2));
						current.MyButtonRectangle2 = new Rectangle(new Point(rectangle.Location.X + rectangle.Size.Width - size3.Width - this.PButtonStyle.ButtonGap, (rectangle.Size.Height - size3.Height) / 2 + rectangle.Location.Y + size3.Height / 2), new Size(size3.Width, size3.Height - size3.Height / 2));
					}
					else
					{
						current.MyButtonRectangle = new Rectangle(new Point(rectangle.Location.X + rectangle.Size.Width - size3.Width - this.PButtonStyle.ButtonGap, (rectangle.Size.Height - size3.Height) / 2 + rectangle.Location.Y), size3);
					}
					rectangle.Size = new Size(rectangle.Size.Width - size3.Width - this.PButtonStyle.ButtonGap, rectangle.Size.Height);
					e.Size = new Size(rectangle.Width, e.Size.Height);
				}
				current.MyInnerRectangle = this.MyDistanceRectangle;
				// The first button on each side takes the edit box's outer corner shapes. Inner
				// buttons get square corners so that adjacent buttons join cleanly.
				bool flag14 = base.RtlTranslateLeftRight(current.ButtonPosition) == LeftRightAlignment.Left && flag7;
				if (flag14)
				{
					current.MyBorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
					current.MyBorderStyle.BorderShape.BottomLeft = this.PEditBoxStyle.BorderStyle.BorderShape.BottomLeft;
					current.MyBorderStyle.BorderShape.TopLeft = this.PEditBoxStyle.BorderStyle.BorderShape.TopLeft;
					current.MyBorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
					current.MyBorderStyle.EdgeRadius = this.PEditBoxStyle.BorderStyle.EdgeRadius;
					flag7 = false;
				}
				else
				{
					bool flag15 = base.RtlTranslateLeftRight(current.ButtonPosition) == LeftRightAlignment.Right && flag8;
					if (flag15)
					{
						current.MyBorderStyle.BorderShape.BottomRight = this.PEditBoxStyle.BorderStyle.BorderShape.BottomRight;
						current.MyBorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
						current.MyBorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
						current.MyBorderStyle.BorderShape.TopRight = this.PEditBoxStyle.BorderStyle.BorderShape.TopRight;
						current.MyBorderStyle.EdgeRadius = this.PEditBoxStyle.BorderStyle.EdgeRadius;
						flag8 = false;
					}
					else
					{
						current.MyBorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
						current.MyBorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
						current.MyBorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
						current.MyBorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
					}
				}
			}
			// The text box is narrowed by 4 pixels and moved 1 pixel right to keep it off the
			// border and the buttons.
			e.Size = new Size(e.Size.Width - 4, e.Size.Height);
			e.Location = new Point(e.Location.X + 1, e.Location.Y);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			bool flag = this.MyTextBox.Width > 0 && this.MyTextBox.Height > 0;
			if (flag)
			{
				bool flag2 = this.PValidationStyle.ValidationType == ValidationTypes.None;
				if (flag2)
				{
					bool flag3 = this.DrawEditBox != null;
					if (flag3)
					{
						Color backColor = this.PEditBoxStyle.BackColor;
						Color foreColor = this.PEditBoxStyle.ForeColor;
						DrawItemState state = DrawItemState.Default;
						bool myEditBoxFlashState = this.MyEditBoxFlashState;
						if (myEditBoxFlashState)
						{
							bool flag4 = this.PVisualStyle == ControlVisualStyles.Office2K3;
							if (flag4)
							{
								backColor = Color.FromArgb(253, 240, 191);
							}
							else
							{
								backColor = this.PEditBoxStyle.FlashBackColor;
							}
						}
						else
						{
							ControlStates myControlState = this.MyControlState;
							ControlStates controlStates = myControlState;
							if (controlStates != ControlStates.None)
							{
								if (controlStates != ControlStates.Disabled)
								{
									if (controlStates != ControlStates.Highlight)
									{
										if (controlStates == ControlStates.Focus)
										{
											bool flag5 = this.PEditBoxStyle.StateStyles.HoverStyle.BackColor != Color.Empty;
											if (flag5)
											{
												backColor = this.PEditBoxStyle.StateStyles.HoverStyle.BackColor;
											}
											bool flag6 = this.PEditBoxStyle.StateStyles.HoverStyle.ForeColor != Color.Empty;
											if (flag6)
											{
												foreColor = this.PEditBoxStyle.StateStyles.HoverStyle.ForeColor;
											}
											state = DrawItemState.HotLight;
										}
									}
									else
									{
										backColor = SystemColors.Highlight;
										foreColor = SystemColors.HighlightText;
										state = DrawItemState.Selected;
									}
								}
								else
								{
									bool flag7 = this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor != Color.Empty;
									if (flag7)
									{
										backColor = this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor;
									}
									bool flag8 = this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor != Color.Empty;
									if (flag8)
									{
										foreColor = this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor;
									}
									state = DrawItemState.Disabled;
								}
							}
						}
						Rectangle navigationRectangle = this.PEditBoxStyle.BorderStyle.GetInnerRectangle(this.MyEditBoxRectangle, this.MyDistanceRectangle);
						navigationRectangle.X = this.MyTextBox.Left;
						navigationRectangle.Width = this.MyTextBox.Width;
						this.DrawEditBox(this, new DrawItemEventArgs(e.Graphics, this.PEditBoxStyle.Font, navigationRectangle, -1, state, foreColor, backColor));
					}
				}
				else
				{
					bool flag9 = this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked;
					if (flag9)
					{
						// The off-screen bitmap is recreated only when the text box size changes,
						// and the old one is disposed first.
						bool flag10 = this.MyMaskedBitmap.Size.Width != this.MyTextBox.Width || this.MyMaskedBitmap.Size.Height != this.MyTextBox.Height;
						if (flag10)
						{
							this.MyMaskedBitmap.Dispose();
							this.MyMaskedBitmap = new Bitmap(this.MyTextBox.Width, this.MyTextBox.Height);
						}
						Graphics graphics = Graphics.FromImage(this.MyMaskedBitmap);
						SolidBrush solidBrush = new SolidBrush(this.PEditBoxStyle.BackColor);
						bool myEditBoxFlashState2 = this.MyEditBoxFlashState;
						if (myEditBoxFlashState2)
						{
							bool flag11 = this.PVisualStyle == ControlVisualStyles.Office2K3;
							if (flag11)
							{
								solidBrush.Color = Color.FromArgb(253, 240, 191);
							}
							else
							{
								solidBrush.Color = this.PEditBoxStyle.FlashBackColor;
							}
						}
						else
						{
							ControlStates myControlState2 = this.MyControlState;
							ControlStates controlStates2 = myControlState2;
							if (controlStates2 != ControlStates.None)
							{
								if (controlStates2 != ControlStates.Disabled)
								{
									if (controlStates2 != ControlStates.Highlight)
									{
										if (controlStates2 == ControlStates.Focus)
										{
											bool flag12 = this.PEditBoxStyle.StateStyles.HoverStyle.BackColor != Color.Empty;
											if (flag12)
											{
												solidBrush.Color = this.PEditBoxStyle.StateStyles.HoverStyle.BackColor;
											}
										}
									}
									else
									{
										bool flag13 = this.PEditBoxStyle.StateStyles.FocusStyle.BackColor != Color.Empty;
										if (flag13)
										{
											solidBrush.Color = this.PEditBoxStyle.StateStyles.FocusStyle.BackColor;
										}
									}
								}
								else
								{
									bool flag14 = this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor != Color.Empty;
									if (flag14)
									{
										solidBrush.Color = this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor;
									}
								}
							}
						}
						graphics.FillRectangle(solidBrush, 0, 0, this.MyMaskedBitmap.Width, this.MyMaskedBitmap.Height);
						solidBrush.Dispose();
						PaintEventArgs paintEventArgs = new PaintEventArgs(graphics, new Rectangle(0, 0, this.MyTextBox.Width, this.MyTextBox.Height));
						this.OnMaskedPaint(paintEventArgs);
						// Masked date text is painted into a bitmap the size of the hidden text
						// box and then blitted where the text box sits.
						e.Graphics.DrawImageUnscaled(this.MyMaskedBitmap, this.MyTextBox.Left, this.MyTextBox.Top);
						paintEventArgs.Dispose();
						graphics.Dispose();
					}
				}
			}
			foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
			{
				current.DrawButton(e.Graphics, base.RightToLeft);
			}
		}

		protected override void Dispose(bool disposing)
		{
			bool flag = disposing;
			if (flag)
			{
				bool flag2 = this.MyMaskedBitmap != null;
				if (flag2)
				{
					this.MyMaskedBitmap.Dispose();
				}
				// Buttons are disposed with the control, because the control owns them.
				foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
				{
					current.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		protected override void OnFinishingInitialization()
		{
			// The parked value is not applied for Mask validation, matching the Value setter,
			// which ignores values in that mode.
			bool flag = this.PValidationStyle.ValidationType != ValidationTypes.Mask;
			if (flag)
			{
				bool valueSetDuringInitilization = this.ValueSetDuringInitilization;
				if (valueSetDuringInitilization)
				{
					this.PValidationStyle.Value = this.MyTempValue;
					this.ValueSetDuringInitilization = false;
				}
			}
			this.ValidationStylePropertyChanged(this, EventArgs.Empty);
		}

		protected override Cursor GetCurrentCursor(Point MyPosition)
		{
			foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
			{
				bool enabled = current.Enabled;
				if (enabled)
				{
					EditorButtonVisualStyles visualStyle = current.VisualStyle;
					if (visualStyle == EditorButtonVisualStyles.Button)
					{
						bool flag = current.MyButtonRectangle.Contains(MyPosition);
						if (flag)
						{
							return current.Cursor;
						}
					}
					else
					{
						if (visualStyle == EditorButtonVisualStyles.Symbol || visualStyle == EditorButtonVisualStyles.Graphics || visualStyle == EditorButtonVisualStyles.Shape)
						{
							bool flag2 = current.MyGraphicsPath.IsVisible(MyPosition);
							if (flag2)
							{
								return current.Cursor;
							}
						}
					}
				}
			}
			return base.GetCurrentCursor(MyPosition);
		}

		private void PrivateShowDropDown()
		{
			this.HideToolTip(this.MyDropDownButton);
			// DroppingDown is raised before the controls are checked, so a handler can assign
			// DropDownControl or the context menu at that point.
			this.OnDroppingDown(new ELEntryBoxDropDownEventArgs(this.MyDropDownButton));
			bool flag = this.MyDropDownButton.DropDownControl != null;
			if (flag)
			{
				this.Cursor = base.GetCurrentCursor(Point.Empty);
				Rectangle myEditBoxRectangle = this.MyEditBoxRectangle;
				// The drop-down is anchored at the button's right edge and the bottom of the edit
				// box, in screen coordinates. It is then shifted left according to alignment and
				// which side the button is on.
				Point point = base.PointToScreen(new Point(this.MyDropDownButton.MyButtonRectangle.Right, myEditBoxRectangle.Bottom));
				bool flag2 = this.MyDropDownButton.DropDownAlignment == LeftRightAlignment.Right;
				if (flag2)
				{
					bool flag3 = base.RtlTranslateLeftRight(this.MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right;
					if (flag3)
					{
						point = new Point(point.X - this.MyDropDownButton.DropDownControl.Width, point.Y);
					}
					else
					{
						point = new Point(point.X - this.MyDropDownButton.MyButtonRectangle.Width, point.Y);
					}
				}
				else
				{
					bool flag4 = base.RtlTranslateLeftRight(this.MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right;
					if (flag4)
					{
						point = new Point(point.X - (this.MyDropDownButton.MyButtonRectangle.Right - this.MyEditBoxRectangle.Left), point.Y);
					}
					else
					{
						point = new Point(point.X - (this.MyDropDownButton.MyButtonRectangle.Right - this.MyEditBoxRectangle.Right) - this.MyDropDownButton.DropDownControl.Width, point.Y);
					}
				}
				bool flag5 = this.MyDropDownButton.DropDownControl is ELCalendar;
				if (flag5)
				{
					(this.MyDropDownButton.DropDownControl as ELCalendar).MyCalendarControl.MyMainForm = base.FindTopMostControl();
					(this.MyDropDownButton.DropDownControl as ELCalendar).SelectionChanged += new EventHandler(this.DropDownCalendar_SelectionChanged);
					try
					{
						(this.MyDropDownButton.DropDownControl as ELCalendar).Value = Convert.ToDateTime(this.PValidationStyle.Value);
					}
					catch
					{
						(this.MyDropDownButton.DropDownControl as ELCalendar).Value = null;
					}
				}
				else
				{
					bool flag6 = this.MyDropDownButton.DropDownControl is ELCalculator;
					if (flag6)
					{
						(this.MyDropDownButton.DropDownControl as ELCalculator).OkButtonClick += new EventHandler(this.DropDownCalculator_OkButtonClick);
						(this.MyDropDownButton.DropDownControl as ELCalculator).CancelButtonClick += new EventHandler(this.DropDownCalculator_CancelButtonClick);
						try
						{
							(this.MyDropDownButton.DropDownControl as ELCalculator).Value = Convert.ToDouble(this.PValidationStyle.Value);
						}
						catch
						{
							(this.MyDropDownButton.DropDownControl as ELCalculator).Value = 0.0;
						}
					}
				}
				this.MyDropDownActive = true;
				this.MyDropDownContainer = new Draterio.Windows.Forms.v1.Common.KDropDownContainer();
				switch (this.MyDropDownButton.DropDownShadowType)
				{
				case DropDownShadowTypes.None:
					this.MyDropDownContainer.ShadowType = Draterio.Windows.Forms.v1.Common.DropDownShadowType.None;
					break;
				case DropDownShadowTypes.Single:
					this.MyDropDownContainer.ShadowType = Draterio.Windows.Forms.v1.Common.DropDownShadowType.Single;
					break;
				case DropDownShadowTypes.Double:
					this.MyDropDownContainer.ShadowType = Draterio.Windows.Forms.v1.Common.DropDownShadowType.Double;
					break;
				}
				// The region path is read only from controls that implement IRegionPath.
				bool flag7 = this.MyDropDownButton.DropDownControl.GetType().GetInterface("IRegionPath") != null;
				if (flag7)
				{
					this.MyDropDownContainer.RegionPath = (this.MyDropDownButton.DropDownControl as IRegionPath).RegionPath;
				}
				this.MyDropDownContainer.DropDownClosed += new EventHandler(this.MyDropDownContainer_DropDownClosed);
				this.MyDropDownContainer.ShowDropDown(this.MyDropDownButton.DropDownControl, point, 255);
				bool flag8 = this.MyDropDownButton.DropDownControl is ELCalendar;
				if (flag8)
				{
					(this.MyDropDownButton.DropDownControl as ELCalendar).MyCalendarControl.MyDropDownParent = this.MyDropDownContainer.RealDropDown;
				}
				this.MyDropDownButton.DropDownControl.Select();
			}
			else
			{
				bool flag9 = this.MyDropDownButton.DropDownContextMenuStrip != null;
				if (flag9)
				{
					this.Cursor = base.GetCurrentCursor(Point.Empty);
					Rectangle myEditBoxRectangle = this.MyEditBoxRectangle;
					Point point2 = base.PointToScreen(new Point(this.MyDropDownButton.MyButtonRectangle.Right, myEditBoxRectangle.Bottom));
					bool flag10 = this.MyDropDownButton.DropDownAlignment == LeftRightAlignment.Right;
					if (flag10)
					{
						bool flag11 = base.RtlTranslateLeftRight(this.MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right;
						if (flag11)
						{
							point2 = new Point(point2.X - this.MyDropDownButton.DropDownContextMenuStrip.Width, point2.Y);
						}
						else
						{
							point2 = new Point(point2.X - this.MyDropDownButton.MyButtonRectangle.Width, point2.Y);
						}
					}
					else
					{
						bool flag12 = base.RtlTranslateLeftRight(this.MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right;
						if (flag12)
						{
							point2 = new Point(point2.X - this.MyDropDownButton.MyButtonRectangle.Width, point2.Y);
						}
						else
						{
							point2 = new Point(point2.X - this.MyDropDownButton.DropDownContextMenuStrip.Width, point2.Y);
						}
					}
					this.MyDropDownActive = true;
					this.MyDropDownButton.DropDownContextMenuStrip.Closed += new ToolStripDropDownClosedEventHandler(this.MyDropDownContextMenuStrip_Closed);
					this.MyDropDownButton.DropDownContextMenuStrip.Show(point2);
				}
			}
		}

		private void OnUpdateSelectedItem()
		{
			this.MyTextBox.Select();
			this.MyTextBox.SelectAll();
		}

		protected void OnDroppingDown(ELEntryBoxDropDownEventArgs e)
		{
			bool flag = this.DroppingDown != null;
			if (flag)
			{
				this.DroppingDown(this, e);
			}
		}

		protected void OnDropDownClosed(ELEntryBoxDropDownEventArgs e)
		{
			bool flag = this.DropDownClosed != null;
			if (flag)
			{
				this.DropDownClosed(this, e);
			}
		}

		private void MyDropDownContextMenuStrip_Closed(object sender, ToolStripDropDownClosedEventArgs e)
		{
			bool flag = this.MyDropDownButton != null;
			if (flag)
			{
				Point point = base.PointToClient(Control.MousePosition);
				bool flag2 = this.MyDropDownButton.MyButtonRectangle.Contains(point);
				if (flag2)
				{
					this.MyDropDownButton.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Focus;
				}
				else
				{
					this.MyDropDownButton.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
				}
			}
			bool flag3 = !this.Focused && !this.MyTextBox.Focused;
			if (flag3)
			{
				this.MySelected = false;
				this.OnMouseLeave(e);
			}
			else
			{
				this.DoRefresh();
			}
			this.OnDropDownClosed(new ELEntryBoxDropDownEventArgs(this.MyDropDownButton));
		}

		private void MyDropDownContainer_DropDownClosed(object sender, EventArgs e)
		{
			bool flag = this.MyDropDownButton != null;
			if (flag)
			{
				bool flag2 = this.MyDropDownButton.DropDownControl is ELCalendar;
				if (flag2)
				{
					(this.MyDropDownButton.DropDownControl as ELCalendar).MyCalendarControl.MyMainForm = null;
					(this.MyDropDownButton.DropDownControl as ELCalendar).MyCalendarControl.MyDropDownParent = null;
					(this.MyDropDownButton.DropDownControl as ELCalendar).SelectionChanged -= new EventHandler(this.DropDownCalendar_SelectionChanged);
				}
				else
				{
					bool flag3 = this.MyDropDownButton.DropDownControl is ELCalculator;
					if (flag3)
					{
						(this.MyDropDownButton.DropDownControl as ELCalculator).OkButtonClick -= new EventHandler(this.DropDownCalculator_OkButtonClick);
						(this.MyDropDownButton.DropDownControl as ELCalculator).CancelButtonClick -= new EventHandler(this.DropDownCalculator_CancelButtonClick);
					}
				}
				Point point = base.PointToClient(Control.MousePosition);
				bool flag4 = this.MyDropDownButton.MyButtonRectangle.Contains(point);
				if (flag4)
				{
					this.MyDropDownButton.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Focus;
				}
				else
				{
					this.MyDropDownButton.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
				}
			}
			// This clears the selection when focus lies outside the control itself. That includes
			// the case where the inner text box holds focus.
			bool flag5 = !this.Focused || this.MyTextBox.Focused;
			if (flag5)
			{
				this.MySelected = false;
				this.OnMouseLeave(e);
			}
			else
			{
				this.DoRefresh();
			}
			this.OnDropDownClosed(new ELEntryBoxDropDownEventArgs(this.MyDropDownButton));
			// The container is disposed after DropDownClosed is raised, so handlers still run
			// while it exists.
			this.MyDropDownContainer.Dispose();
			this.MyDropDownContainer = null;
			this.DoRefresh();
		}

		private void DropDownCalendar_SelectionChanged(object sender, EventArgs e)
		{
			try
			{
				bool flag = this.PValidationStyle.ValidationType == ValidationTypes.DateTime || this.PValidationStyle.ValidationType == ValidationTypes.String;
				if (flag)
				{
					// A calendar pick is applied only in DateTime or String mode. Conversion
					// errors are ignored, and the drop-down closes in either case.
					this.Value = (this.MyDropDownButton.DropDownControl as ELCalendar).Value;
				}
			}
			catch
			{
			}
			bool flag2 = this.MyDropDownContainer != null;
			if (flag2)
			{
				this.MyDropDownContainer.CloseDropDown();
			}
			base.Select();
		}

		private void DropDownCalculator_OkButtonClick(object sender, EventArgs e)
		{
			try
			{
				bool flag = this.PValidationStyle.ValidationType == ValidationTypes.Numeric || this.PValidationStyle.ValidationType == ValidationTypes.String;
				if (flag)
				{
					this.Value = (this.MyDropDownButton.DropDownControl as ELCalculator).Value;
				}
			}
			catch
			{
			}
			bool flag2 = this.MyDropDownContainer != null;
			if (flag2)
			{
				this.MyDropDownContainer.CloseDropDown();
			}
			base.Select();
		}

		private void DropDownCalculator_CancelButtonClick(object sender, EventArgs e)
		{
			bool flag = this.MyDropDownContainer != null;
			if (flag)
			{
				this.MyDropDownContainer.CloseDropDown();
			}
			base.Select();
		}

		private void OnMaskedLostFocus(EventArgs e)
		{
			bool flag = this.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Focus;
			if (flag)
			{
				this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
				this.MySelected = false;
			}
			bool flag2 = this._CurrentSection != null;
			if (flag2)
			{
				// Leaving the control commits a half-typed section.
				this._CurrentSection.CommitChanges();
			}
			this.DoRefresh();
		}

		private void OnMaskedGotFocus(EventArgs e)
		{
			bool flag = this.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Highlight;
			if (flag)
			{
				this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Highlight;
				this.MySelected = true;
			}
			bool flag2 = this._SelectionPosition < 0;
			if (flag2)
			{
				// On first focus the selection moves from -1 to 0. The setter then skips forward
				// past any leading separator.
				this.SelectionPosition++;
			}
			this.DoRefresh();
		}

		private void OnMaskedPaint(PaintEventArgs e)
		{
			Rectangle b = Rectangle.Empty;
			int num = 0;
			bool flag = base.RightToLeft == RightToLeft.Yes;
			if (flag)
			{
				num = e.ClipRectangle.Width;
			}
			StringFormat stringFormat = new StringFormat();
			int num2;
			for (num2 = 0; num2 < this.PSections.Count; num2++)
			{
				BaseDateTimeSection baseDateTimeSection = this.PSections[num2];
				SizeF empty = SizeF.Empty;
				// A four-digit year is measured with a fixed four-digit width so the layout does
				// not shift as the year text changes.
				bool flag2 = baseDateTimeSection is YearSection && baseDateTimeSection.SectionFormat == "yyyy";
				if (flag2)
				{
					empty = e.Graphics.MeasureString("1234", this.Font);
				}
				else
				{
					empty = e.Graphics.MeasureString(baseDateTimeSection.Text, this.Font);
				}
				bool flag3 = base.RightToLeft == RightToLeft.Yes;
				if (flag3)
				{
					b = Rectangle.FromLTRB(num - (int)Math.Ceiling((double)empty.Width), 0, num, (int)Math.Ceiling((double)empty.Height));
				}
				else
				{
					b = Rectangle.FromLTRB(num, 0, num + (int)Math.Ceiling((double)empty.Width), (int)Math.Ceiling((double)empty.Height));
				}
				baseDateTimeSection.Bounds = b;
				bool flag4 = baseDateTimeSection.Selected && this.Focused;
				if (flag4)
				{
					e.Graphics.FillRectangle(SystemBrushes.Highlight, b);
					// Field text is drawn only when Value is a DateTime, so a null or non-date
					// value shows just the separators.
					bool flag5 = this.Value is DateTime || baseDateTimeSection is Separator;
					if (flag5)
					{
						e.Graphics.DrawString(baseDateTimeSection.Text, this.Font, SystemBrushes.HighlightText, b, stringFormat);
					}
				}
				else
				{
					SolidBrush solidBrush = new SolidBrush(this.PEditBoxStyle.ForeColor);
					ControlStates myControlState = this.MyControlState;
					ControlStates controlStates = myControlState;
					if (controlStates != ControlStates.None)
					{
						if (controlStates != ControlStates.Focus)
						{
							// Coordinates arrive relative to the text box, because OnMouseDown
							// subtracts MyTextBox.Left and Top.
							if (controlStates != ControlStates.Highlight)
							{
								if (controlStates == ControlStates.Disabled)
								{
									bool flag6 = this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor != Color.Empty;
									if (flag6)
									{
										solidBrush.Color = this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor;
									}
								}
							}
							else
							{
								bool flag7 = this.PEditBoxStyle.StateStyles.FocusStyle.ForeColor != Color.Empty;
								if (flag7)
								{
									solidBrush.Color = this.PEditBoxStyle.StateStyles.FocusStyle.ForeColor;
								}
							}
						}
						else
						{
							bool flag8 = this.PEditBoxStyle.StateStyles.HoverStyle.ForeColor != Color.Empty;
							if (flag8)
							{
								solidBrush.Color = this.PEditBoxStyle.StateStyles.HoverStyle.ForeColor;
							}
						}
					}
					bool flag9 = this.Value is DateTime || baseDateTimeSection is Separator;
					if (flag9)
					{
						e.Graphics.DrawString(baseDateTimeSection.Text, this.Font, solidBrush, b, stringFormat);
					}
					solidBrush.Dispose();
				}
				// Sections are laid out one after another, leftwards from the clip width in
				// right-to-left mode and rightwards from 0 otherwise.
				bool flag10 = base.RightToLeft == RightToLeft.Yes;
				if (flag10)
				{
					num -= b.Width;
				}
				else
				{
					num += b.Width;
				}
			}
			stringFormat.Dispose();
		}

		private void OnMaskedMouseDown(MouseEventArgs e)
		{
			try
			{
				base.Focus();
			}
			catch
			{
			}
			int num = -1;
			for (int i = 0; i < this.PSections.Count; i++)
			{
				BaseDateTimeSection baseDateTimeSection = this.PSections[i];
				bool flag = !(baseDateTimeSection is Separator);
				if (flag)
				{
					// Day sections with a format longer than two characters (day names) are never
					// selectable, so a click on them does not move the selection.
					bool flag2 = !(baseDateTimeSection is DaySection) || baseDateTimeSection.SectionFormat.Length <= 2;
					if (flag2)
					{
						baseDateTimeSection.Selected = baseDateTimeSection.Hittest(e.X, e.Y);
						bool selected = baseDateTimeSection.Selected;
						if (selected)
						{
							num = i;
						}
					}
				}
			}
			// The selection is repositioned only when the click hit a different section, which
			// avoids needless redraws and commits.
			bool flag3 = num != -1 && num != this._SelectionPosition;
			if (flag3)
			{
				this.SelectionPosition = num;
				base.DoRefresh(this.MyEditBoxRectangle);
			}
			// A click that hits no section restores the highlight on the previous selection,
			// because the loop above cleared every Selected flag.
			bool flag4 = num == -1 && this._SelectionPosition != -1;
			if (flag4)
			{
				this.PSections[this._SelectionPosition].Selected = true;
			}
		}

		protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
		{
			bool flag = this.PValidationStyle.ValidationType != ValidationTypes.DateTime || this.PValidationStyle.DateTimeValidationStyle.EntryType != DateTimeEntryTypes.Masked;
			// Only masked DateTime entry with a selected section takes keys here; every other mode
			// passes them to the base class unchanged.
			bool result;
			if (flag)
			{
				result = base.ProcessCmdKey(ref msg, keyData);
			}
			else
			{
				bool flag2 = this._SelectionPosition < 0;
				if (flag2)
				{
					result = base.ProcessCmdKey(ref msg, keyData);
				}
				else
				{
					switch (keyData)
					{
					case Keys.Left:
						bool flag3 = base.RightToLeft == RightToLeft.Yes;
						if (flag3)
						{
							this.SelectionPosition++;
						}
						else
						{
							this.SelectionPosition--;
						}
						result = true;
						break;
					case Keys.Up:
						bool flag4 = this.ProcessStep(true);
						if (flag4)
						{
							this.DoRefresh();
						}
						result = true;
						break;
					case Keys.Right:
						bool flag5 = base.RightToLeft == RightToLeft.Yes;
						if (flag5)
						{
							this.SelectionPosition--;
						}
						else
						{
							this.SelectionPosition++;
						}
						result = true;
						break;
					case Keys.Down:
						bool flag6 = this.ProcessStep(false);
						if (flag6)
						{
							this.DoRefresh();
						}
						result = true;
						break;
					case Keys.Tab:
						// Returning false lets Tab move focus away instead of being swallowed by
						// section navigation.
						result = false;
						break;
					default:
						bool flag7 = !this.PValidationStyle.ReadOnly;
						if (flag7)
						{
							// Numeric keypad digits are folded onto the digit characters before
							// insertion: NumPad5 is 0x65 ('e'), and 0x65 - 48 = 0x35, which is
							// '5'. The range test admits 0x60 to 0x69, NumPad0 to NumPad9.
							char c = (char)keyData;
							bool flag8 = c > '_' && c < 'j';
							if (flag8)
							{
								c = Convert.ToChar(c - 48);
							}
							// This assumes a current section exists, which holds once
							// _SelectionPosition is 0 or more because the SelectionPosition setter
							// assigns _CurrentSection.
							bool flag9 = this._CurrentSection.InsertChar(c);
							if (flag9)
							{
								this.DoRefresh();
								result = true;
								break;
							}
						}
						// Keys the section rejects, and every key when ReadOnly is set, fall
						// through to normal command processing.
						result = base.ProcessCmdKey(ref msg, keyData);
						break;
					}
				}
			}
			return result;
		}

		private void ValidationStylePropertyChanged(object sender, EventArgs e)
		{
			bool flag = this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked;
			if (flag)
			{
				bool visible = this.MyTextBox.Visible;
				if (visible)
				{
					this.MyTextBox.Visible = false;
				}
				this.ChangeTabStop(true);
				this.ParseFormat();
			}
			else
			{
				bool flag2 = this.PValidationStyle.ValidationType == ValidationTypes.None;
				if (flag2)
				{
					this.MyTextBox.Visible = false;
					this.ChangeTabStop(true);
				}
				else
				{
					bool flag3 = !this.MyTextBox.Visible;
					if (flag3)
					{
						this.MyTextBox.Visible = true;
						this.ChangeTabStop(false);
					}
				}
			}
			// Visibility and tab stop are settled before the text box content is revalidated.
			this.PValidationStyle.ValidateTextBox();
			this.DoRefresh();
		}

		private int SelectableSectionCount()
		{
			int num = 0;
			foreach (BaseDateTimeSection baseDateTimeSection in this.PSections)
			{
				bool flag = !(baseDateTimeSection is Separator);
				if (flag)
				{
					bool flag2 = !(baseDateTimeSection is DaySection) || baseDateTimeSection.SectionFormat.Length <= 2;
					if (flag2)
					{
						num++;
					}
				}
			}
			return num;
		}

		internal BaseDateTimeSection CurrentSection
		{
			get
			{
				return this._CurrentSection;
			}
		}

		internal int SelectionPosition
		{
			get
			{
				return this._SelectionPosition;
			}
			// Out-of-range values wrap around: Count wraps to 0 and -1 wraps to Count - 1.
			// Separators and long day-name sections are then skipped by repeating the same step in
			// the same direction.
			set
			{
				bool flag = this._SelectionPosition != value;
				if (flag)
				{
					// A pending edit in the section being left is committed before the index
					// moves, so typed digits are not lost.
					bool flag2 = this._CurrentSection != null && this._CurrentSection.InEdit;
					if (flag2)
					{
						this._CurrentSection.CommitChanges();
						this._CurrentSection.InEdit = false;
					}
					// The step (for example +1 or -1) is taken before the index is wrapped, so the
					// recursive skip keeps going the way the user moved.
					int num = value - this._SelectionPosition;
					this._SelectionPosition = value;
					bool flag3 = this._SelectionPosition >= this.PSections.Count;
					if (flag3)
					{
						this._SelectionPosition = 0;
					}
					bool flag4 = this._SelectionPosition < 0;
					if (flag4)
					{
						this._SelectionPosition = this.PSections.Count - 1;
					}
					this._CurrentSection = this.PSections[this._SelectionPosition];
					bool flag5 = this._CurrentSection is Separator;
					if (flag5)
					{
						// With a single section there is nothing to skip to, so the separator
						// stays selected and the recursion stops.
						bool flag6 = this.PSections.Count > 1;
						if (flag6)
						{
							this.SelectionPosition += num;
						}
					}
					else
					{
						bool flag7 = this._CurrentSection is DaySection && this._CurrentSection.SectionFormat.Length > 2;
						if (flag7)
						{
							// This stops the recursion when no section can be selected. If one
							// can, the repeated steps will reach it.
							bool flag8 = this.SelectableSectionCount() > 0;
							if (flag8)
							{
								this.SelectionPosition += num;
							}
						}
						else
						{
							// Exactly one section is marked Selected: the one at the final
							// position.
							for (int i = 0; i < this.PSections.Count; i++)
							{
								BaseDateTimeSection baseDateTimeSection = this.PSections[i];
								baseDateTimeSection.Selected = (i == this._SelectionPosition);
							}
							base.DoRefresh(this.MyEditBoxRectangle);
						}
					}
				}
			}
		}

		private void ParseFormat()
		{
			switch (this.PValidationStyle.DateTimeValidationStyle.FormatType)
			{
			case DateTimeFormatTypes.ShortDate:
				this.PDateMask = DateTimeFormatInfo.CurrentInfo.ShortDatePattern;
				break;
			case DateTimeFormatTypes.LongDate:
				this.PDateMask = DateTimeFormatInfo.CurrentInfo.LongDatePattern;
				break;
			case DateTimeFormatTypes.ShortDateTime:
				this.PDateMask = DateTimeFormatInfo.CurrentInfo.ShortDatePattern + " " + DateTimeFormatInfo.CurrentInfo.ShortTimePattern;
				break;
			case DateTimeFormatTypes.LongDateTime:
				this.PDateMask = DateTimeFormatInfo.CurrentInfo.LongDatePattern + " " + DateTimeFormatInfo.CurrentInfo.LongTimePattern;
				break;
			case DateTimeFormatTypes.LongTime:
				this.PDateMask = DateTimeFormatInfo.CurrentInfo.LongTimePattern;
				break;
			case DateTimeFormatTypes.ShortTime:
				this.PDateMask = DateTimeFormatInfo.CurrentInfo.ShortTimePattern;
				break;
			}
			// If no format type matched, the previous mask and sections are kept.
			bool flag = this.PDateMask != null && this.PDateMask.Length > 0;
			if (flag)
			{
				this.PSections.Clear();
				ArrayList arrayList = this.SplitMask();
				foreach (string text in arrayList)
				{
					// These prefix checks are case-sensitive: "M" is month and "m" is minute, "H"
					// and "h" are both hour.
					bool flag2 = text.StartsWith("M");
					if (flag2)
					{
						BaseDateTimeSection baseDateTimeSection = this.PSections.Add(typeof(MonthSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
						baseDateTimeSection.SectionFormat = text;
					}
					else
					{
						bool flag3 = text.StartsWith("d");
						if (flag3)
						{
							BaseDateTimeSection baseDateTimeSection2 = this.PSections.Add(typeof(DaySection), new SectionValueChangedHandler(this.section_SectionValueChanged));
							baseDateTimeSection2.SectionFormat = text;
						}
						else
						{
							bool flag4 = text.StartsWith("y");
							if (flag4)
							{
								BaseDateTimeSection baseDateTimeSection3 = this.PSections.Add(typeof(YearSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
								baseDateTimeSection3.SectionFormat = text;
							}
							else
							{
								bool flag5 = text.StartsWith("H");
								if (flag5)
								{
									BaseDateTimeSection baseDateTimeSection4 = this.PSections.Add(typeof(HourSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
									baseDateTimeSection4.SectionFormat = text;
								}
								else
								{
									bool flag6 = text.StartsWith("h");
									if (flag6)
									{
										BaseDateTimeSection baseDateTimeSection5 = this.PSections.Add(typeof(HourSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
										baseDateTimeSection5.SectionFormat = text;
									}
									else
									{
										bool flag7 = text.StartsWith("m");
										if (flag7)
										{
											BaseDateTimeSection baseDateTimeSection6 = this.PSections.Add(typeof(MinuteSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
											baseDateTimeSection6.SectionFormat = text;
										}
										else
										{
											bool flag8 = text.StartsWith("s");
											if (flag8)
											{
												BaseDateTimeSection baseDateTimeSection7 = this.PSections.Add(typeof(SecondSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
												baseDateTimeSection7.SectionFormat = text;
											}
											else
											{
												bool flag9 = text.StartsWith("t");
												if (flag9)
												{
													BaseDateTimeSection baseDateTimeSection8 = this.PSections.Add(typeof(AMPMSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
													baseDateTimeSection8.SectionFormat = text;
												}
												else
												{
													BaseDateTimeSection baseDateTimeSection9 = this.PSections.Add(typeof(Separator), new SectionValueChangedHandler(this.section_SectionValueChanged));
													string text2 = text;
													string text3 = text2;
													// Only ":" and "." are mapped to the culture's time
													// and date separators. Other separator tokens are
													// added without their Text being set here.
													if (text3 != null)
													{
														if (!(text3 == ":"))
														{
															if (text3 == ".")
															{
																baseDateTimeSection9.Text = this.PValidationStyle.DateTimeValidationStyle.MyDateTimeFormat.DateSeparator;
															}
														}
														else
														{
															baseDateTimeSection9.Text = this.PValidationStyle.DateTimeValidationStyle.MyDateTimeFormat.TimeSeparator;
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}
			}
			// Sections are rebuilt here, so any old index would be stale. -1 means nothing is
			// selected until focus or a click picks a section.
			this._SelectionPosition = -1;
		}

		private ArrayList SplitMask()
		{
			// The mask is split into letter runs and single punctuation characters. For example
			// "dd/MM/yyyy" splits into "dd", "/", "MM", "/", "yyyy".
			Regex regex = new Regex("\\w+|[^A-Za-z0-9_]", RegexOptions.IgnoreCase);
			Match match = regex.Match(this.PDateMask);
			ArrayList arrayList = new ArrayList();
			while (match.Success)
			{
				arrayList.Add(match.Value);
				match = match.NextMatch();
			}
			return arrayList;
		}

		private bool ProcessStep(bool increment)
		{
			bool result;
			if (this._CurrentSection == null)
			{
				result = false;
			}
			else
			{
				// Each section type steps by its own increment from the DateTime style. AM/PM and
				// any other section types do not step.
				bool flag = this._CurrentSection is YearSection;
				if (flag)
				{
					bool flag2 = increment;
					if (flag2)
					{
						result = this._CurrentSection.Increment(this.PValidationStyle.DateTimeValidationStyle.YearIncrement);
					}
					else
					{
						result = this._CurrentSection.Decrement(this.PValidationStyle.DateTimeValidationStyle.YearIncrement);
					}
				}
				else
				{
					bool flag3 = this._CurrentSection is MonthSection;
					if (flag3)
					{
						bool flag4 = increment;
						if (flag4)
						{
							result = this._CurrentSection.Increment(this.PValidationStyle.DateTimeValidationStyle.MonthIncrement);
						}
						else
						{
							result = this._CurrentSection.Decrement(this.PValidationStyle.DateTimeValidationStyle.MonthIncrement);
						}
					}
					else
					{
						bool flag5 = this._CurrentSection is DaySection;
						if (flag5)
						{
							bool flag6 = increment;
							if (flag6)
							{
								result = this._CurrentSection.Increment(this.PValidationStyle.DateTimeValidationStyle.DayIncrement);
							}
							else
							{
								result = this._CurrentSection.Decrement(this.PValidationStyle.DateTimeValidationStyle.DayIncrement);
							}
						}
						else
						{
							bool flag7 = this._CurrentSection is HourSection;
							if (flag7)
							{
								bool flag8 = increment;
								if (flag8)
								{
									result = this._CurrentSection.Increment(this.PValidationStyle.DateTimeValidationStyle.HourIncrement);
								}
								else
								{
									result = this._CurrentSection.Decrement(this.PValidationStyle.DateTimeValidationStyle.HourIncrement);
								}
							}
							else
							{
								bool flag9 = this._CurrentSection is MinuteSection;
								if (flag9)
								{
									bool flag10 = increment;
									if (flag10)
									{
										result = this._CurrentSection.Increment(this.PValidationStyle.DateTimeValidationStyle.MinuteIncrement);
									}
									else
									{
										result = this._CurrentSection.Decrement(this.PValidationStyle.DateTimeValidationStyle.MinuteIncrement);
									}
								}
								else
								{
									bool flag11 = this._CurrentSection is SecondSection;
									if (flag11)
									{
										bool flag12 = increment;
										if (flag12)
										{
											result = this._CurrentSection.Increment(this.PValidationStyle.DateTimeValidationStyle.SecondIncrement);
										}
										else
										{
											result = this._CurrentSection.Decrement(this.PValidationStyle.DateTimeValidationStyle.SecondIncrement);
										}
									}
									else
									{
										result = false;
									}
								}
							}
						}
					}
				}
			}
			return result;
		}

		private void section_SectionValueChanged(BaseDateTimeSection sender)
		{
		}

		private void CheckValueChanged(object NewValue)
		{
			bool flag = false;
			// Null and DBNull are compared by identity, because Equals cannot be called on a null
			// last value.
			bool flag2 = this.MyLastValue == null;
			if (flag2)
			{
				bool flag3 = NewValue != null;
				if (flag3)
				{
					flag = true;
				}
			}
			else
			{
				bool flag4 = this.MyLastValue == DBNull.Value;
				if (flag4)
				{
					bool flag5 = NewValue != DBNull.Value;
					if (flag5)
					{
						flag = true;
					}
				}
				else
				{
					// Values are compared with Equals, so a boxed double 5.0 and an int 5 count as
					// a change.
					bool flag6 = !this.MyLastValue.Equals(NewValue);
					if (flag6)
					{
						flag = true;
					}
				}
			}
			bool flag7 = flag;
			if (flag7)
			{
				// The value is recorded before the event is raised, so a handler that sets Value
				// again sees an up-to-date baseline.
				this.MyLastValue = NewValue;
				this.OnValueChanged();
			}
		}

		protected void OnValueChanged()
		{
			bool flag = this.PValidationStyle.ValidationType == ValidationTypes.None;
			if (flag)
			{
				this.DoRefresh();
			}
			bool flag2 = this.ValueChanged != null;
			if (flag2)
			{
				this.ValueChanged(this, EventArgs.Empty);
			}
		}

		public bool IsEntryValid()
		{
			bool result;
			// Only Mask validation can be incomplete. Every other mode always reports a valid
			// entry.
			bool flag = this.PValidationStyle.ValidationType != ValidationTypes.Mask;
			if (flag)
			{
				result = true;
			}
			else
			{
				result = this.PValidationStyle.MaskValidationStyle.IsEntryValid();
			}
			return result;
		}

		public void CloseDropDown()
		{
			bool myDropDownActive = this.MyDropDownActive;
			if (myDropDownActive)
			{
				// MyDropDownActive is also set for context-menu drop-downs, when no container
				// exists; this call assumes a container is present.
				this.MyDropDownContainer.CloseDropDown();
				base.Select();
			}
		}

		public void ShowDropDown(ELEntryBoxButton MyELEntryBoxButton)
		{
			// Only DropDown-type buttons open anything. Other button types are ignored without any
			// effect.
			bool flag = MyELEntryBoxButton.ButtonType == EntryBoxButtonTypes.DropDown;
			if (flag)
			{
				bool myDropDownActive = this.MyDropDownActive;
				if (myDropDownActive)
				{
					this.CloseDropDown();
				}
				this.MyDropDownButton = MyELEntryBoxButton;
				this.PrivateShowDropDown();
			}
		}
	}
}
