/*
 * Implements a caption control that pairs an inner text box with side buttons (standard, drop-down
 * and spin) and a ValidationStyle that decides how the value is entered. Mouse and key handlers
 * hit-test the buttons against the rectangles or graphics paths that OnPositionTextBox computes.
 * Presses go through OnCustomClick, which raises ButtonClick, steps numeric or date values, or
 * opens a drop-down control or context menu. For masked DateTime entry and for no validation, the
 * text box is hidden and the control paints the edit area itself. In masked mode ParseFormat
 * splits the culture's date pattern into sections, which OnMaskedPaint lays out, OnMaskedMouseDown
 * hit-tests and ProcessCmdKey edits. The Value and Text setters and the text box's Validated event
 * all end in CheckValueChanged.
 */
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
	/// <summary>
	/// Binds through Value by default. ControlStates carry two senses here. For the edit area and
	/// for buttons, Focus marks mouse-over, and OnPaint draws it with HoverStyle. For the edit
	/// area, Highlight marks the selected state. For a button, Hover marks it held down with the
	/// left mouse button.
	/// </summary>
	[LicenseProvider(typeof(KWF1LicenseProvider)), Designer(typeof(ELEntryBoxDesigner)), ToolboxItem(true), ToolboxBitmap(typeof(ELEntryBox), "ELEntryBox.ico"), DefaultBindingProperty("Value")]
	public class ELEntryBox : KCaptionControlBase
	{
		public delegate void ELEntryBoxButtonClickEventHandler(object sender, ELEntryBoxButtonClickEventArgs e);
		public delegate void ELEntryBoxDroppingDownEventHandler(object sender, ELEntryBoxDropDownEventArgs e);
		public delegate void ELEntryBoxDropDownClosedEventHandler(object sender, ELEntryBoxDropDownEventArgs e);

		/// <summary>
		/// Default button size of 16 pixels; OnUpdateDistanceRectangle and OnPositionTextBox use
		/// the same figure as a literal.
		/// </summary>
		private const int ButtonWidth = 16;

		[Category("Action"), Description("Occurs when an EntryBox button is clicked.")]
		public event ELEntryBox.ELEntryBoxButtonClickEventHandler ButtonClick;

		[Category("Action"), Description("Occurs when an EntryBox button is about to show it's DropDown part.")]
		public event ELEntryBox.ELEntryBoxDroppingDownEventHandler DroppingDown;

		[Category("Action"), Description("Occurs when an EntryBox button's DropDown part is closed.")]
		public event ELEntryBox.ELEntryBoxDropDownClosedEventHandler DropDownClosed;

		[Description("Occurs when value of Value property has changed on Control."), Category("Property Changed")]
		public event EventHandler ValueChanged;

		/// <summary>
		/// Raised from OnPaint only when ValidationType is None, because then no text box shows the
		/// value and the handler draws it into the edit area.
		/// </summary>
		[Category("Appearance"), Description("Occurs whenever EditBox part needs to be drawn, in None validation type.")]
		public event DrawItemEventHandler DrawEditBox;

		/// <summary>
		/// Created anew by PrivateShowDropDown for each drop-down control shown, then disposed and
		/// set to null when it reports closing. Context menus do not use it.
		/// </summary>
		private Draterio.Windows.Forms.v1.Common.KDropDownContainer MyDropDownContainer;

		/// <summary>
		/// Button whose drop-down was last opened. OnCustomClick compares against it, so a second
		/// click on the same button clears it instead of reopening. Mouse enter, a click that hits
		/// no button and a standard button click also reset it.
		/// </summary>
		private ELEntryBoxButton MyDropDownButton;

		/// <summary>
		/// Button whose rich tooltip was last shown; ShowToolTip sets it and HideToolTip clears it,
		/// so moving to another button hides the earlier tip first.
		/// </summary>
		private ELEntryBoxButton MyLastToolTipButton;

		/// <summary>
		/// Last value reported through ValueChanged; CheckValueChanged compares every new value
		/// against it.
		/// </summary>
		private object MyLastValue;

		/// <summary>
		/// Value assigned while base.Initializing is true; OnFinishingInitialization pushes it into
		/// the validation style.
		/// </summary>
		private object MyTempValue;

		/// <summary>
		/// Records that MyTempValue holds an assignment; cleared once OnFinishingInitialization has
		/// applied it.
		/// </summary>
		private bool ValueSetDuringInitilization;

		/// <summary>
		/// Date/time sections of the masked editor in display order, rebuilt by ParseFormat from
		/// PDateMask.
		/// </summary>
		private SectionsCollection PSections;

		/// <summary>
		/// Section addressed by _SelectionPosition; it receives typed characters and spin steps.
		/// </summary>
		private BaseDateTimeSection _CurrentSection;

		protected ValidationStyle PValidationStyle = new ValidationStyle();

		protected EntryBoxButtonStyle PButtonStyle = new EntryBoxButtonStyle();

		/// <summary>
		/// Off-screen surface for masked painting. It starts at 1x1, and OnPaint replaces it
		/// whenever the text box size differs.
		/// </summary>
		private Bitmap MyMaskedBitmap = new Bitmap(1, 1);

		/// <summary>
		/// Culture date/time pattern chosen by ParseFormat from FormatType; for example,
		/// ShortDateTime is the short date pattern, a space, then the short time pattern.
		/// </summary>
		private string PDateMask = string.Empty;

		private string PCustomMask = string.Empty;

		/// <summary>
		/// Index into PSections of the selected section. -1 means none is selected, which makes
		/// ProcessCmdKey and the spin buttons leave masked stepping alone.
		/// </summary>
		private int _SelectionPosition = -1;

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Category("Behavior"), Description("Indicates the ValidationStyle of the EntryBox control.")]
		public ValidationStyle ValidationStyle
		{
			get
			{
				return this.PValidationStyle;
			}
			// Moves the control's event hooks and text box from the old style to the new one. The
			// value must not be null, because it is dereferenced right after the old style is
			// released. ParseFormat and ValidationStylePropertyChanged then rebuild the date
			// sections and the text box visibility for the new settings.
			set
			{
				if (this.PValidationStyle != null)
				{
					this.PValidationStyle.ValidationPropertyChanged -= new EventHandler(this.ValidationStylePropertyChanged);
					this.PValidationStyle.MyPropertyChangedHandler -= new EventHandler(this.ValidationStylePropertyChanged);
					this.PValidationStyle.TextBox = null;
					this.PValidationStyle.UnhookKeyEvents(this.MyTextBox);
					this.PValidationStyle = null;
				}
				this.PValidationStyle = value;
				this.PValidationStyle.ValidationPropertyChanged += new EventHandler(this.ValidationStylePropertyChanged);
				this.PValidationStyle.MyPropertyChangedHandler += new EventHandler(this.ValidationStylePropertyChanged);
				this.PValidationStyle.TextBox = this.MyTextBox;
				this.PValidationStyle.UpdateTextBox();
				this.ParseFormat();
				this.ValidationStylePropertyChanged(this, EventArgs.Empty);
			}
		}

		/// <summary>
		/// Designer convention: the style is written to generated code only when it differs from
		/// its defaults.
		/// </summary>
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

		/// <summary>
		/// Same designer convention for the button style: it is serialized only when it is not at
		/// its defaults.
		/// </summary>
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
			// During initialization the value is also kept in MyTempValue. In design mode or
			// during initialization, a Mask-type style ignores the assignment. Other types take it
			// at once and receive it again in OnFinishingInitialization.
			set
			{
				if (base.Initializing)
				{
					this.MyTempValue = value;
					this.ValueSetDuringInitilization = true;
				}
				if (base.DesignMode || base.Initializing)
				{
					if (this.PValidationStyle.ValidationType == ValidationTypes.Mask)
					{
						return;
					}
				}
				this.PValidationStyle.Value = value;
				// When the text box is hidden (None or masked DateTime), the control draws the
				// value itself, so it must repaint.
				if (!this.MyTextBox.Visible)
				{
					this.DoRefresh();
				}
				// Passes the style's stored value, not the argument, so ValueChanged reflects what
				// the style kept.
				this.CheckValueChanged(this.PValidationStyle.Value);
			}
		}

		[Browsable(false), Description("Gets the text as UnMasked if ValidationType is MaskValidationStyle, excluding literals."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string UnMaskedText
		{
			// For Mask type, asks the mask style for the text without literal characters. Every
			// other type returns Text unchanged.
			get
			{
				string text;
				if (this.PValidationStyle.ValidationType == ValidationTypes.Mask)
				{
					text = this.PValidationStyle.MaskValidationStyle.GetUnmaskedText();
				}
				else
				{
					text = this.Text;
				}
				return text;
			}
		}

		[Browsable(false), Description("The Text contained in EditBox."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Text
		{
			// For Mask type, the text comes from the style's Value via ToString rather than from
			// the text box.
			get
			{
				string text;
				if (this.PValidationStyle.ValidationType == ValidationTypes.Mask)
				{
					text = this.PValidationStyle.Value.ToString();
				}
				else
				{
					text = this.MyTextBox.Text;
				}
				return text;
			}
			set
			{
				// All parsing and assignment runs inside a catch-all, so an exception silently
				// stops the remaining steps.
				try
				{
					if (this.PValidationStyle.MyCurrentValidator != null)
					{
						if (this.PValidationStyle.ValidationType == ValidationTypes.Mask)
						{
							// Blank or whitespace-only input is not pasted; instead the Mask
							// property is assigned its own value. Any other text is pasted
							// starting at position 0.
							if (value.Trim() == "")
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
							// Parses first, then formats the parsed value back, so the box shows
							// the validator's ToString form rather than the typed string. If Parse
							// throws, neither the text nor Value changes.
							object parsedValue = this.PValidationStyle.MyCurrentValidator.Parse(value);
							this.MyTextBox.Text = this.PValidationStyle.MyCurrentValidator.ToString(parsedValue);
							this.PValidationStyle.Value = parsedValue;
						}
					}
					else
					{
						// Without a current validator, the raw string becomes both the value and
						// the text.
						this.PValidationStyle.Value = value;
						this.MyTextBox.Text = value;
						this.DoRefresh();
					}
				}
				catch
				{
				}
				// Runs even after a swallowed exception, comparing against whatever the style
				// holds now.
				this.CheckValueChanged(this.PValidationStyle.Value);
			}
		}

		/// <summary>
		/// Checks the license only when constructed from another assembly, as judged by
		/// Assembly.GetCallingAssembly; construction from this library skips the check. The rest
		/// hands the shared text box to the validation style and hooks the text box events that
		/// drive button resets, shortcuts, change detection and visibility.
		/// </summary>
		public ELEntryBox()
		{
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

		/// <summary>
		/// Leaving the text box after editing is where typed changes become a ValueChanged
		/// notification.
		/// </summary>
		private void MyTextBox_Validated(object sender, EventArgs e)
		{
			this.CheckValueChanged(this.PValidationStyle.Value);
		}

		/// <summary>
		/// In masked DateTime and None modes the control paints its own edit area. Any attempt to
		/// show the text box is undone here, and the box leaves the tab order.
		/// </summary>
		private void MyTextBox_VisibleChanged(object sender, EventArgs e)
		{
			if ((this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked) || this.PValidationStyle.ValidationType == ValidationTypes.None)
			{
				bool visible = this.MyTextBox.Visible;
				if (visible)
				{
					this.MyTextBox.Visible = false;
					this.MyTextBox.TabStop = false;
				}
			}
		}

		/// <summary>
		/// Masked DateTime mode has no visible text box, so focus on the control itself is what
		/// selects a section.
		/// </summary>
		protected override void OnGotFocus(EventArgs e)
		{
			if (this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked)
			{
				this.OnMaskedGotFocus(EventArgs.Empty);
			}
			base.OnGotFocus(e);
		}

		/// <summary>
		/// In None mode, losing focus clears the selected state unless the edit area is in the
		/// mouse-over Focus state, then repaints. In masked mode it commits the section being
		/// edited.
		/// </summary>
		protected override void OnLostFocus(EventArgs e)
		{
			if (this.PValidationStyle.ValidationType == ValidationTypes.None)
			{
				if (this.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Focus)
				{
					this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
					this.MySelected = false;
				}
				this.DoRefresh();
			}
			else
			{
				if (this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked)
				{
					this.OnMaskedLostFocus(EventArgs.Empty);
				}
			}
			base.OnLostFocus(e);
		}

		/// <summary>
		/// Entering with the drop-down flag set clears the flag and the tracked button. The next
		/// click on a drop-down button therefore opens it rather than counting as the second click
		/// of a toggle.
		/// </summary>
		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			bool myDropDownActive = this.MyDropDownActive;
			if (myDropDownActive)
			{
				this.MyDropDownButton = null;
				this.MyDropDownActive = false;
			}
		}

		/// <summary>
		/// Tracks hot and pressed states per button. Moving over a button with no mouse button down
		/// makes it Focus (hot); moving with the left button down makes it Hover (pressed); leaving
		/// resets it to None. Disabled buttons and visual styles other than Button, Symbol,
		/// Graphics and Shape are skipped. Each change invalidates only that button's rectangle.
		/// </summary>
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
				// The Button style hit-tests its rectangle. The drawn styles hit-test their
				// graphics path, so a point inside the rectangle but outside the path does not
				// count.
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
					if (isButtonStyle ? current.MyButtonRectangle.Contains(point) : current.MyGraphicsPath.IsVisible(point))
					{
						if (current.MyControlState != ControlStates.Focus && e.Button == MouseButtons.None)
						{
							current.MyControlState = ControlStates.Focus;
							base.Invalidate(current.MyButtonRectangle, true);
							// Tooltips switch only when the button changes, so moving within one
							// button leaves its tip showing.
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
				// Spin buttons have two halves, each tracked on its own: MyButtonRectangle and
				// MyControlState for the upper half, MyButtonRectangle2 and MyControlState2 for
				// the lower half.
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
							if (this.MyLastToolTipButton != current)
							{
								if (this.MyLastToolTipButton != null)
								{
									this.HideToolTip(this.MyLastToolTipButton);
								}
								this.ShowToolTip(current, e.Location);
							}
						}
						// The lower half is tested on its own, after and apart from the upper
						// half.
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
						// For drawn spin styles the path covers both halves, and the upper
						// rectangle decides which half is under the point.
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
							// Being over the upper half resets a lit lower half and hides the tip.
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
						// Outside the path, both halves are reset and the tooltip is hidden.
						if (current.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.None)
						{
							current.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
							base.Invalidate(current.MyButtonRectangle, true);
						}
						if (current.MyControlState2 != Draterio.Windows.Forms.v1.Common.ControlStates.None)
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

		/// <summary>
		/// Shows, with delay, the first non-default tooltip found among the button's extenders, at
		/// the mouse point in screen coordinates, and records the button.
		/// </summary>
		private void ShowToolTip(ELEntryBoxButton MyButton, Point MyLocation)
		{
			foreach (Draterio.Windows.Forms.v1.Common.KRichToolTip current in MyButton.MyRichToolTipExtenders)
			{
				Draterio.Windows.Forms.v1.Common.KRichToolTipItem richToolTip = current.GetRichToolTip(MyButton);
				if (!richToolTip.IsDefault)
				{
					richToolTip.ShowWithDelay(base.PointToScreen(MyLocation));
					this.MyLastToolTipButton = MyButton;
					break;
				}
			}
		}

		/// <summary>
		/// Hides the first non-default tooltip and clears MyLastToolTipButton. A button with no
		/// such tooltip leaves the record unchanged.
		/// </summary>
		private void HideToolTip(ELEntryBoxButton MyButton)
		{
			foreach (Draterio.Windows.Forms.v1.Common.KRichToolTip current in MyButton.MyRichToolTipExtenders)
			{
				Draterio.Windows.Forms.v1.Common.KRichToolTipItem richToolTip = current.GetRichToolTip(MyButton);
				if (!richToolTip.IsDefault)
				{
					richToolTip.Hide();
					this.MyLastToolTipButton = null;
					break;
				}
			}
		}

		/// <summary>
		/// While a drop-down is active nothing is reset, so the drop-down button keeps its look and
		/// base.OnMouseLeave is not called. Otherwise every hot or pressed button returns to None.
		/// A spin button's lower half is checked only when its upper half was neither hot nor
		/// pressed.
		/// </summary>
		protected override void OnMouseLeave(EventArgs e)
		{
			bool myDropDownActive = this.MyDropDownActive;
			if (!myDropDownActive)
			{
				base.OnMouseLeave(e);
				foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
				{
					if (current.MyControlState == Draterio.Windows.Forms.v1.Common.ControlStates.Focus || current.MyControlState == Draterio.Windows.Forms.v1.Common.ControlStates.Hover)
					{
						current.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
						base.Invalidate(current.MyButtonRectangle, true);
					}
					else
					{
						if (current.ButtonType == EntryBoxButtonTypes.Spin)
						{
							if (current.MyControlState2 == Draterio.Windows.Forms.v1.Common.ControlStates.Focus || current.MyControlState2 == Draterio.Windows.Forms.v1.Common.ControlStates.Hover)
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

		/// <summary>
		/// Focusing the inner text box reuses the mouse-leave reset to clear button highlights and
		/// tooltips.
		/// </summary>
		private void MyTextBox_Enter(object sender, EventArgs e)
		{
			this.OnMouseLeave(new EventArgs());
		}

		/// <summary>
		/// Only the left button presses buttons. A press selects the control if needed, marks the
		/// button Hover (pressed) and calls OnCustomClick, which hit-tests all buttons again and
		/// performs the action; a button already pressed is not clicked twice. A click on the edit
		/// area then selects it in None and masked DateTime modes.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			bool buttonClicked = false;
			base.OnMouseDown(e);
			Point point = new Point(e.X, e.Y);
			if (e.Button == MouseButtons.Left)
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
						if (isButtonStyle ? current.MyButtonRectangle.Contains(point) : current.MyGraphicsPath.IsVisible(point))
						{
							bool mySelected = this.MySelected;
							if (!mySelected)
							{
								base.Select();
							}
							if (current.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Hover)
							{
								current.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle, true);
								buttonClicked = true;
								this.OnCustomClick(point);
							}
						}
						break;
					}
					case EntryBoxButtonTypes.Spin:
					{
						// The Button style tests each half's rectangle directly; drawn styles
						// first require the point to be inside the path.
						if (isButtonStyle || current.MyGraphicsPath.IsVisible(point))
						{
							if (current.MyButtonRectangle.Contains(point) && current.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Hover)
							{
								if (!this.MySelected)
								{
									base.Select();
								}
								current.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle, true);
								buttonClicked = true;
								this.OnCustomClick(point);
							}
							if (current.MyButtonRectangle2.Contains(point) && current.MyControlState2 != Draterio.Windows.Forms.v1.Common.ControlStates.Hover)
							{
								if (!this.MySelected)
								{
									base.Select();
								}
								current.MyControlState2 = Draterio.Windows.Forms.v1.Common.ControlStates.Hover;
								base.Invalidate(current.MyButtonRectangle2, true);
								buttonClicked = true;
								this.OnCustomClick(point);
							}
						}
						break;
					}
					}
				}
			}
			if (this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked)
			{
				// buttonClicked is true when a button consumed the click, so the edit box is not activated
				// for a button press.
				if (!buttonClicked && this.MyEditBoxRectangle.Contains(new Point(e.X, e.Y)))
				{
					if (!this.MySelected)
					{
						this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Highlight;
						this.MySelected = true;
						base.Focus();
						this.DoRefresh();
					}
					// The point is shifted by the text box's Left and Top, because section bounds
					// are measured on the bitmap drawn at the text box position. For example, a
					// click at x 30 with the text box at Left 4 tests x 26.
					this.OnMaskedMouseDown(new MouseEventArgs(e.Button, e.Clicks, e.X - this.MyTextBox.Left, e.Y - this.MyTextBox.Top, e.Delta));
				}
			}
			else
			{
				if (this.PValidationStyle.ValidationType == ValidationTypes.None)
				{
					if (!buttonClicked && this.MyEditBoxRectangle.Contains(new Point(e.X, e.Y)))
					{
						if (!this.MySelected)
						{
							this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Highlight;
							this.MySelected = true;
							base.Focus();
							this.DoRefresh();
						}
					}
				}
			}
			// A click that hit no button forgets the tracked drop-down button, so the next
			// drop-down click opens it.
			if (!buttonClicked)
			{
				this.MyDropDownButton = null;
				this.MyDropDownActive = false;
			}
		}

		/// <summary>
		/// Performs the action for each button under the point and returns true if any was hit.
		/// Both a mouse press and a keyboard shortcut call it, and it does its own hit test instead
		/// of relying on the caller's.
		/// </summary>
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
					if (isButtonStyle ? current.MyButtonRectangle.Contains(MyCursorPosition) : current.MyGraphicsPath.IsVisible(MyCursorPosition))
					{
						// ButtonClick fires before the drop-down opens, and PrivateShowDropDown
						// raises DroppingDown before it reads DropDownControl, so either handler
						// can still choose what is shown.
						if (this.ButtonClick != null)
						{
							this.HideToolTip(current);
							ELEntryBoxButtonClickEventArgs e = new ELEntryBoxButtonClickEventArgs(current, ELEntryBoxButtonParts.Top);
							this.ButtonClick(this, e);
						}
						if (current.ButtonType == EntryBoxButtonTypes.DropDown)
						{
							// A second click on the button whose drop-down is tracked clears the
							// tracking instead of opening it again.
							if (this.MyDropDownButton != current)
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
							// A standard button press forgets any tracked drop-down button.
							if (this.MyDropDownButton != null)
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
					bool upperHit;
					bool lowerHit;
					if (isButtonStyle)
					{
						upperHit = current.MyButtonRectangle.Contains(MyCursorPosition);
						lowerHit = current.MyButtonRectangle2.Contains(MyCursorPosition);
					}
					else
					{
						// For drawn spins, the path decides whether anything was hit and the upper
						// rectangle splits it: inside the rectangle is up, anywhere else in the
						// path is down.
						bool insidePath = current.MyGraphicsPath.IsVisible(MyCursorPosition);
						upperHit = insidePath && current.MyButtonRectangle.Contains(MyCursorPosition);
						lowerHit = insidePath && !current.MyButtonRectangle.Contains(MyCursorPosition);
					}
					if (upperHit)
					{
						// Masked DateTime steps the selected section, and only when a section is
						// selected. Otherwise, numeric validation with a non-zero Increment
						// changes Value. A read-only style does neither, but ButtonClick still
						// fires.
						if (this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked && !this.PValidationStyle.ReadOnly)
						{
							if (this._SelectionPosition >= 0 && this.ProcessStep(true))
							{
								this.DoRefresh();
							}
						}
						else
						{
							if (this.PValidationStyle.ValidationType == ValidationTypes.Numeric && !this.PValidationStyle.ReadOnly && this.PValidationStyle.NumericValidationStyle.Increment != 0f)
							{
								object value = Convert.ToDouble(this.Value) + this.PValidationStyle.NumericValidationStyle.Increment;
								if (this.PValidationStyle.NumericValidationStyle.Maximum.Trim() != string.Empty)
								{
									if (this.PValidationStyle.NumericValidationStyle.Validate(value))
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
						if (this.ButtonClick != null)
						{
							this.HideToolTip(current);
							ELEntryBoxButtonClickEventArgs clickArgs = new ELEntryBoxButtonClickEventArgs(current, ELEntryBoxButtonParts.Top);
							this.ButtonClick(this, clickArgs);
						}
						if (this.MyDropDownButton != null)
						{
							this.MyDropDownButton = null;
							this.MyDropDownActive = false;
						}
						result = true;
					}
					if (lowerHit)
					{
						if (this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked && !this.PValidationStyle.ReadOnly)
						{
							if (this._SelectionPosition >= 0 && this.ProcessStep(false))
							{
								this.DoRefresh();
							}
						}
						else
						{
							if (this.PValidationStyle.ValidationType == ValidationTypes.Numeric && !this.PValidationStyle.ReadOnly && this.PValidationStyle.NumericValidationStyle.Increment != 0f)
							{
								// Numeric step down. As on step up, the result is checked against the
								// validator only when a Minimum is set, and a value that fails
								// validation leaves Value unchanged.
								object value = Convert.ToDouble(this.Value) - this.PValidationStyle.NumericValidationStyle.Increment;
								if (this.PValidationStyle.NumericValidationStyle.Minimum.Trim() == string.Empty || this.PValidationStyle.NumericValidationStyle.Validate(value))
								{
									this.Value = value;
								}
							}
						}
						if (this.ButtonClick != null)
						{
							this.HideToolTip(current);
							ELEntryBoxButtonClickEventArgs clickArgs = new ELEntryBoxButtonClickEventArgs(current, ELEntryBoxButtonParts.Bottom);
							this.ButtonClick(this, clickArgs);
						}
						if (this.MyDropDownButton != null)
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

		/// <summary>
		/// Compares the full key data, modifiers included, with each button's Shortcut and, for
		/// spin buttons, SecondShortcut. The first match is clicked through OnCustomClick at a
		/// point at the horizontal centre and a quarter of the height of the matched rectangle; a
		/// 16x20 rectangle at (80,2) gives (88,7). The key is then marked handled.
		/// </summary>
		private void MyTextBox_KeyDown(object sender, KeyEventArgs e)
		{
			foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
			{
				if ((int)current.Shortcut == (int)e.KeyData)
				{
					this.OnCustomClick(new Point(current.MyButtonRectangle.Left + current.MyButtonRectangle.Width / 2, current.MyButtonRectangle.Top + current.MyButtonRectangle.Height / 4));
					e.Handled = true;
					break;
				}
				if (current.ButtonType == EntryBoxButtonTypes.Spin && (int)current.SecondShortcut == (int)e.KeyData)
				{
					this.OnCustomClick(new Point(current.MyButtonRectangle2.Left + current.MyButtonRectangle2.Width / 2, current.MyButtonRectangle2.Top + current.MyButtonRectangle2.Height / 4));
					e.Handled = true;
					break;
				}
			}
		}

		/// <summary>
		/// Keys that reach the control itself, as when the text box is hidden, get the same
		/// shortcut handling.
		/// </summary>
		protected override void OnKeyDown(KeyEventArgs e)
		{
			this.MyTextBox_KeyDown(this, e);
			base.OnKeyDown(e);
		}

		/// <summary>
		/// Caps the distance rectangle height from the button size. With no ButtonSize the cap is
		/// 16. A tall size caps it at the width and a wide size at the height, so ButtonSize 20x30
		/// caps at 20. A square size leaves it unchanged.
		/// </summary>
		protected override Rectangle OnUpdateDistanceRectangle(Rectangle MyDistanceRectangle)
		{
			if (this.PButtonStyle.ButtonSize == Size.Empty)
			{
				if (MyDistanceRectangle.Height > 16)
				{
					MyDistanceRectangle.Height = 16;
				}
			}
			else
			{
				if (this.PButtonStyle.ButtonSize.Height > this.PButtonStyle.ButtonSize.Width && this.PButtonStyle.ButtonSize.Width > 0)
				{
					if (MyDistanceRectangle.Height > this.PButtonStyle.ButtonSize.Width)
					{
						MyDistanceRectangle.Height = this.PButtonStyle.ButtonSize.Width;
					}
				}
				else
				{
					if (this.PButtonStyle.ButtonSize.Width > this.PButtonStyle.ButtonSize.Height && this.PButtonStyle.ButtonSize.Height > 0)
					{
						if (MyDistanceRectangle.Height > this.PButtonStyle.ButtonSize.Height)
						{
							MyDistanceRectangle.Height = this.PButtonStyle.ButtonSize.Height;
						}
					}
				}
			}
			return MyDistanceRectangle;
		}

		/// <summary>
		/// Lays out the buttons inside the text box area in collection order, each at the current
		/// edge of its side, and shrinks the area left for the text box by each button plus
		/// ButtonGap. Button height is the area height capped by ButtonSize.Height. Width is the
		/// area height capped by ButtonSize.Width, or by 16 when no width is set; an area 22 high
		/// with no ButtonSize gives 16x22.
		/// </summary>
		protected override void OnPositionTextBox(PositionTextBoxEventArgs e)
		{
			Rectangle textBoxRectangle = e.TextBoxRectangle;
			Rectangle rectangle = new Rectangle(textBoxRectangle.Location, e.TextBoxRectangle.Size);
			// The area is widened one pixel on each side, and one more each way for a 3D border,
			// before button sizes are taken from its height.
			rectangle.Inflate(1, 0);
			if (this.PEditBoxStyle.BorderStyle.BorderType == Draterio.Windows.Forms.v1.Common.BorderTypes.Style3D)
			{
				rectangle.Inflate(1, 1);
			}
			else
			{
				rectangle.Inflate(0, 0);
			}
			Size size = Size.Empty;
			if (this.PButtonStyle.ButtonSize.Height > 0)
			{
				if (rectangle.Height > this.PButtonStyle.ButtonSize.Height)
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
			if (this.PButtonStyle.ButtonSize.Width > 0)
			{
				if (rectangle.Height > this.PButtonStyle.ButtonSize.Width)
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
				if (rectangle.Height > 16)
				{
					size.Width = 16;
				}
				else
				{
					size.Width = rectangle.Height;
				}
			}
			bool firstLeftButton = true;
			bool firstRightButton = true;
			foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
			{
				Size contentSize = current.TextStyle.CalculateTextImageContentSize(e.Graphics, current.ForegroundImageStyle.RealImageSize, base.RightToLeft);
				// Buttons with text add the width the border takes from the button, so text and
				// border both fit; only Standard buttons grow to this content width.
				if (current.Text.Trim() != string.Empty)
				{
					contentSize.Width += size.Width - this.PEditBoxStyle.BorderStyle.GetInnerRectangle(new Rectangle(Point.Empty, size), this.MyEditBoxRectangle).Width;
				}
				Size buttonSize = new Size(size.Width, size.Height);
				if (current.ButtonType == EntryBoxButtonTypes.Standard && buttonSize.Width < contentSize.Width)
				{
					buttonSize.Width = contentSize.Width;
				}
				if (base.RtlTranslateLeftRight(current.ButtonPosition) == LeftRightAlignment.Left)
				{
					if (current.ButtonType == EntryBoxButtonTypes.Spin)
					{
						// Spin halves split the height with the odd pixel going to the lower half:
						// 21 gives 10 above and 11 below.
						current.MyButtonRectangle = new Rectangle(new Point(rectangle.Location.X, (rectangle.Size.Height - buttonSize.Height) / 2 + rectangle.Location.Y), new Size(buttonSize.Width, buttonSize.Height / 2));
						current.MyButtonRectangle2 = new Rectangle(new Point(rectangle.Location.X, (rectangle.Size.Height - buttonSize.Height) / 2 + rectangle.Location.Y + buttonSize.Height / 2), new Size(buttonSize.Width, buttonSize.Height - buttonSize.Height / 2));
					}
					else
					{
						current.MyButtonRectangle = new Rectangle(new Point(rectangle.Location.X, (rectangle.Size.Height - buttonSize.Height) / 2 + rectangle.Location.Y), buttonSize);
					}
					// Left buttons push the remaining area right. Area X 2 and width 100, with a
					// 16-wide button and gap 2, becomes X 20 and width 82.
					rectangle.Size = new Size(rectangle.Size.Width - buttonSize.Width - this.PButtonStyle.ButtonGap, rectangle.Size.Height);
					rectangle.Location = new Point(rectangle.Location.X + buttonSize.Width + this.PButtonStyle.ButtonGap, rectangle.Location.Y);
					e.Size = new Size(rectangle.Width, e.Size.Height);
					e.Location = new Point(rectangle.Location.X, e.Location.Y);
				}
				else
				{
					if (current.ButtonType == EntryBoxButtonTypes.Spin)
					{
						// Right buttons sit at the area's right edge less the button width and
						// ButtonGap, so the gap lies to their right, and only the width shrinks. X
						// 2 and width 100 put a 16-wide button at X 84 with gap 2, leaving width
						// 82.
						current.MyButtonRectangle = new Rectangle(new Point(rectangle.Location.X + rectangle.Size.Width - buttonSize.Width - this.PButtonStyle.ButtonGap, (rectangle.Size.Height - buttonSize.Height) / 2 + rectangle.Location.Y), new Size(buttonSize.Width, buttonSize.Height / 2));
						current.MyButtonRectangle2 = new Rectangle(new Point(rectangle.Location.X + rectangle.Size.Width - buttonSize.Width - this.PButtonStyle.ButtonGap, (rectangle.Size.Height - buttonSize.Height) / 2 + rectangle.Location.Y + buttonSize.Height / 2), new Size(buttonSize.Width, buttonSize.Height - buttonSize.Height / 2));
					}
					else
					{
						current.MyButtonRectangle = new Rectangle(new Point(rectangle.Location.X + rectangle.Size.Width - buttonSize.Width - this.PButtonStyle.ButtonGap, (rectangle.Size.Height - buttonSize.Height) / 2 + rectangle.Location.Y), buttonSize);
					}
					rectangle.Size = new Size(rectangle.Size.Width - buttonSize.Width - this.PButtonStyle.ButtonGap, rectangle.Size.Height);
					e.Size = new Size(rectangle.Width, e.Size.Height);
				}
				current.MyInnerRectangle = this.MyDistanceRectangle;
				// The first button on each side takes the edit box's outer corner shapes and edge
				// radius so it closes the frame. Its inner corners, and every corner of the other
				// buttons, are square.
				if (base.RtlTranslateLeftRight(current.ButtonPosition) == LeftRightAlignment.Left && firstLeftButton)
				{
					current.MyBorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
					current.MyBorderStyle.BorderShape.BottomLeft = this.PEditBoxStyle.BorderStyle.BorderShape.BottomLeft;
					current.MyBorderStyle.BorderShape.TopLeft = this.PEditBoxStyle.BorderStyle.BorderShape.TopLeft;
					current.MyBorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
					current.MyBorderStyle.EdgeRadius = this.PEditBoxStyle.BorderStyle.EdgeRadius;
					firstLeftButton = false;
				}
				else
				{
					if (base.RtlTranslateLeftRight(current.ButtonPosition) == LeftRightAlignment.Right && firstRightButton)
					{
						current.MyBorderStyle.BorderShape.BottomRight = this.PEditBoxStyle.BorderStyle.BorderShape.BottomRight;
						current.MyBorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
						current.MyBorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.Square;
						current.MyBorderStyle.BorderShape.TopRight = this.PEditBoxStyle.BorderStyle.BorderShape.TopRight;
						current.MyBorderStyle.EdgeRadius = this.PEditBoxStyle.BorderStyle.EdgeRadius;
						firstRightButton = false;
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
			// Final text box inset: one pixel in from the left and four pixels narrower.
			e.Size = new Size(e.Size.Width - 4, e.Size.Height);
			e.Location = new Point(e.Location.X + 1, e.Location.Y);
		}

		/// <summary>
		/// None mode hands the edit area to DrawEditBox, with colours and DrawItemState from the
		/// control state. Flashing uses a fixed colour for Office2K3 or FlashBackColor. Focus
		/// (mouse-over) uses HoverStyle colours where set. Highlight uses the system highlight
		/// colours. Disabled uses DisabledStyle. Masked DateTime mode paints the sections into
		/// MyMaskedBitmap and copies it to the text box position.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			// A zero-size text box skips edit-area painting, so no bitmap is created with a zero
			// dimension.
			if (this.MyTextBox.Width > 0 && this.MyTextBox.Height > 0)
			{
				if (this.PValidationStyle.ValidationType == ValidationTypes.None)
				{
					if (this.DrawEditBox != null)
					{
						Color backColor = this.PEditBoxStyle.BackColor;
						Color foreColor = this.PEditBoxStyle.ForeColor;
						DrawItemState state = DrawItemState.Default;
						bool myEditBoxFlashState = this.MyEditBoxFlashState;
						if (myEditBoxFlashState)
						{
							if (this.PVisualStyle == ControlVisualStyles.Office2K3)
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
											if (this.PEditBoxStyle.StateStyles.HoverStyle.BackColor != Color.Empty)
											{
												backColor = this.PEditBoxStyle.StateStyles.HoverStyle.BackColor;
											}
											if (this.PEditBoxStyle.StateStyles.HoverStyle.ForeColor != Color.Empty)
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
									if (this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor != Color.Empty)
									{
										backColor = this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor;
									}
									if (this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor != Color.Empty)
									{
										foreColor = this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor;
									}
									state = DrawItemState.Disabled;
								}
							}
						}
						// The edit area is the border's inner rectangle, narrowed to the text
						// box's horizontal span so the buttons are excluded.
						Rectangle navigationRectangle = this.PEditBoxStyle.BorderStyle.GetInnerRectangle(this.MyEditBoxRectangle, this.MyDistanceRectangle);
						navigationRectangle.X = this.MyTextBox.Left;
						navigationRectangle.Width = this.MyTextBox.Width;
						this.DrawEditBox(this, new DrawItemEventArgs(e.Graphics, this.PEditBoxStyle.Font, navigationRectangle, -1, state, foreColor, backColor));
					}
				}
				else
				{
					if (this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked)
					{
						// The bitmap is reused across paints and replaced only when the text box
						// size changes.
						if (this.MyMaskedBitmap.Size.Width != this.MyTextBox.Width || this.MyMaskedBitmap.Size.Height != this.MyTextBox.Height)
						{
							this.MyMaskedBitmap.Dispose();
							this.MyMaskedBitmap = new Bitmap(this.MyTextBox.Width, this.MyTextBox.Height);
						}
						// The background is filled with the state colour first and the sections
						// are drawn over it, so each paint starts from a blank surface.
						Graphics graphics = Graphics.FromImage(this.MyMaskedBitmap);
						SolidBrush solidBrush = new SolidBrush(this.PEditBoxStyle.BackColor);
						if (this.MyEditBoxFlashState)
						{
							if (this.PVisualStyle == ControlVisualStyles.Office2K3)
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
							ControlStates controlState = this.MyControlState;
							if (controlState != ControlStates.None)
							{
								if (controlState != ControlStates.Disabled)
								{
									if (controlState != ControlStates.Highlight)
									{
										if (controlState == ControlStates.Focus)
										{
											if (this.PEditBoxStyle.StateStyles.HoverStyle.BackColor != Color.Empty)
											{
												solidBrush.Color = this.PEditBoxStyle.StateStyles.HoverStyle.BackColor;
											}
										}
									}
									else
									{
										// Unlike None mode, the masked edit area uses FocusStyle
										// for the Highlight state rather than system colours.
										if (this.PEditBoxStyle.StateStyles.FocusStyle.BackColor != Color.Empty)
										{
											solidBrush.Color = this.PEditBoxStyle.StateStyles.FocusStyle.BackColor;
										}
									}
								}
								else
								{
									if (this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor != Color.Empty)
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
						e.Graphics.DrawImageUnscaled(this.MyMaskedBitmap, this.MyTextBox.Left, this.MyTextBox.Top);
						paintEventArgs.Dispose();
						graphics.Dispose();
					}
				}
			}
			// Buttons are drawn after the edit area, so they sit on top of it.
			foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
			{
				current.DrawButton(e.Graphics, base.RightToLeft);
			}
		}

		/// <summary>
		/// Disposes the masked bitmap and each button in ButtonStyle before the base disposal.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (this.MyMaskedBitmap != null)
				{
					this.MyMaskedBitmap.Dispose();
				}
				foreach (ELEntryBoxButton current in this.PButtonStyle.Buttons)
				{
					current.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// For non-Mask types, the value captured in the Value setter is applied again through the
		/// now fully loaded style, and the flag is cleared. Text box visibility and date sections
		/// are then refreshed for the final ValidationType.
		/// </summary>
		protected override void OnFinishingInitialization()
		{
			if (this.PValidationStyle.ValidationType != ValidationTypes.Mask)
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

		/// <summary>
		/// Returns the cursor of the first enabled button under the point, using the rectangle for
		/// the Button style and the path for drawn styles; elsewhere the base decides.
		/// </summary>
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
						if (current.MyButtonRectangle.Contains(MyPosition))
						{
							return current.Cursor;
						}
					}
					else
					{
						if (visualStyle == EditorButtonVisualStyles.Symbol || visualStyle == EditorButtonVisualStyles.Graphics || visualStyle == EditorButtonVisualStyles.Shape)
						{
							if (current.MyGraphicsPath.IsVisible(MyPosition))
							{
								return current.Cursor;
							}
						}
					}
				}
			}
			return base.GetCurrentCursor(MyPosition);
		}

		/// <summary>
		/// Opens MyDropDownButton's drop-down control in a new KDropDownContainer or, when it has
		/// none, its context menu. With neither, only the tooltip is hidden and DroppingDown
		/// raised. The position is measured from the button's right edge at the edit box's bottom,
		/// in screen coordinates.
		/// </summary>
		private void PrivateShowDropDown()
		{
			this.HideToolTip(this.MyDropDownButton);
			this.OnDroppingDown(new ELEntryBoxDropDownEventArgs(this.MyDropDownButton));
			if (this.MyDropDownButton.DropDownControl != null)
			{
				this.Cursor = base.GetCurrentCursor(Point.Empty);
				Rectangle myEditBoxRectangle = this.MyEditBoxRectangle;
				Point point = base.PointToScreen(new Point(this.MyDropDownButton.MyButtonRectangle.Right, myEditBoxRectangle.Bottom));
				// Right alignment with a right-side button lines up the control's right edge with
				// the button's: a button right edge of 200 and control width 150 give left 50.
				// With a left-side button, the control starts at the button's left edge.
				if (this.MyDropDownButton.DropDownAlignment == LeftRightAlignment.Right)
				{
					if (base.RtlTranslateLeftRight(this.MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right)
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
					// Left alignment with a right-side button starts the control at the edit box's
					// left edge. With a left-side button, the control ends at the edit box's right
					// edge.
					if (base.RtlTranslateLeftRight(this.MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right)
					{
						point = new Point(point.X - (this.MyDropDownButton.MyButtonRectangle.Right - this.MyEditBoxRectangle.Left), point.Y);
					}
					else
					{
						point = new Point(point.X - (this.MyDropDownButton.MyButtonRectangle.Right - this.MyEditBoxRectangle.Right) - this.MyDropDownButton.DropDownControl.Width, point.Y);
					}
				}
				// Calendar and calculator receive this control's value and event hooks before
				// showing; a value that cannot be converted opens them at null or 0.
				// MyDropDownContainer_DropDownClosed removes the hooks.
				if (this.MyDropDownButton.DropDownControl is ELCalendar)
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
					if (this.MyDropDownButton.DropDownControl is ELCalculator)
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
				// The flag is set before showing, so OnMouseLeave leaves the button's state alone
				// while the drop-down is open.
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
				// The interface is looked up by name; a control that implements IRegionPath passes
				// its shape to the container.
				if (this.MyDropDownButton.DropDownControl.GetType().GetInterface("IRegionPath") != null)
				{
					this.MyDropDownContainer.RegionPath = (this.MyDropDownButton.DropDownControl as IRegionPath).RegionPath;
				}
				this.MyDropDownContainer.DropDownClosed += new EventHandler(this.MyDropDownContainer_DropDownClosed);
				this.MyDropDownContainer.ShowDropDown(this.MyDropDownButton.DropDownControl, point, 255);
				// The calendar's drop-down parent is set only after ShowDropDown, from the
				// container's RealDropDown.
				if (this.MyDropDownButton.DropDownControl is ELCalendar)
				{
					(this.MyDropDownButton.DropDownControl as ELCalendar).MyCalendarControl.MyDropDownParent = this.MyDropDownContainer.RealDropDown;
				}
				this.MyDropDownButton.DropDownControl.Select();
			}
			else
			{
				// Menus are placed relative to the button only: they either start at the button's
				// left edge or end at its right edge, never at the edit box edges.
				if (this.MyDropDownButton.DropDownContextMenuStrip != null)
				{
					this.Cursor = base.GetCurrentCursor(Point.Empty);
					Rectangle myEditBoxRectangle = this.MyEditBoxRectangle;
					Point menuLocation = base.PointToScreen(new Point(this.MyDropDownButton.MyButtonRectangle.Right, myEditBoxRectangle.Bottom));
					if (this.MyDropDownButton.DropDownAlignment == LeftRightAlignment.Right)
					{
						if (base.RtlTranslateLeftRight(this.MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right)
						{
							menuLocation = new Point(menuLocation.X - this.MyDropDownButton.DropDownContextMenuStrip.Width, menuLocation.Y);
						}
						else
						{
							menuLocation = new Point(menuLocation.X - this.MyDropDownButton.MyButtonRectangle.Width, menuLocation.Y);
						}
					}
					else
					{
						if (base.RtlTranslateLeftRight(this.MyDropDownButton.ButtonPosition) == LeftRightAlignment.Right)
						{
							menuLocation = new Point(menuLocation.X - this.MyDropDownButton.MyButtonRectangle.Width, menuLocation.Y);
						}
						else
						{
							menuLocation = new Point(menuLocation.X - this.MyDropDownButton.DropDownContextMenuStrip.Width, menuLocation.Y);
						}
					}
					this.MyDropDownActive = true;
					// Removing before adding keeps exactly one Closed handler from this control,
					// however often the menu opens.
					this.MyDropDownButton.DropDownContextMenuStrip.Closed -= new ToolStripDropDownClosedEventHandler(this.MyDropDownContextMenuStrip_Closed);
					this.MyDropDownButton.DropDownContextMenuStrip.Closed += new ToolStripDropDownClosedEventHandler(this.MyDropDownContextMenuStrip_Closed);
					this.MyDropDownButton.DropDownContextMenuStrip.Show(menuLocation);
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
			if (this.DroppingDown != null)
			{
				this.DroppingDown(this, e);
			}
		}

		protected void OnDropDownClosed(ELEntryBoxDropDownEventArgs e)
		{
			if (this.DropDownClosed != null)
			{
				this.DropDownClosed(this, e);
			}
		}

		/// <summary>
		/// After the menu closes, the drop-down button shows as hot if the mouse is still over it,
		/// otherwise as normal. The control is deselected when neither it nor the text box has
		/// focus, then DropDownClosed fires with the tracked button.
		/// </summary>
		private void MyDropDownContextMenuStrip_Closed(object sender, ToolStripDropDownClosedEventArgs e)
		{
			if (this.MyDropDownButton != null)
			{
				Point point = base.PointToClient(Control.MousePosition);
				if (this.MyDropDownButton.MyButtonRectangle.Contains(point))
				{
					this.MyDropDownButton.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Focus;
				}
				else
				{
					this.MyDropDownButton.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
				}
			}
			if (!this.Focused && !this.MyTextBox.Focused)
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

		/// <summary>
		/// Undoes the hooks PrivateShowDropDown added, resets the button state by mouse position,
		/// raises DropDownClosed and disposes the container. MyDropDownActive stays set here; a
		/// later mouse enter or a click that hits no button clears it.
		/// </summary>
		private void MyDropDownContainer_DropDownClosed(object sender, EventArgs e)
		{
			if (this.MyDropDownButton != null)
			{
				if (this.MyDropDownButton.DropDownControl is ELCalendar)
				{
					(this.MyDropDownButton.DropDownControl as ELCalendar).MyCalendarControl.MyMainForm = null;
					(this.MyDropDownButton.DropDownControl as ELCalendar).MyCalendarControl.MyDropDownParent = null;
					(this.MyDropDownButton.DropDownControl as ELCalendar).SelectionChanged -= new EventHandler(this.DropDownCalendar_SelectionChanged);
				}
				else
				{
					if (this.MyDropDownButton.DropDownControl is ELCalculator)
					{
						(this.MyDropDownButton.DropDownControl as ELCalculator).OkButtonClick -= new EventHandler(this.DropDownCalculator_OkButtonClick);
						(this.MyDropDownButton.DropDownControl as ELCalculator).CancelButtonClick -= new EventHandler(this.DropDownCalculator_CancelButtonClick);
					}
				}
				Point point = base.PointToClient(Control.MousePosition);
				if (this.MyDropDownButton.MyButtonRectangle.Contains(point))
				{
					this.MyDropDownButton.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Focus;
				}
				else
				{
					this.MyDropDownButton.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
				}
			}
			if (!this.Focused || this.MyTextBox.Focused)
			{
				this.MySelected = false;
				this.OnMouseLeave(e);
			}
			else
			{
				this.DoRefresh();
			}
			this.OnDropDownClosed(new ELEntryBoxDropDownEventArgs(this.MyDropDownButton));
			this.MyDropDownContainer.Dispose();
			this.MyDropDownContainer = null;
			this.DoRefresh();
		}

		/// <summary>
		/// A calendar pick sets Value only for DateTime and String types, ignoring conversion
		/// errors. It always closes the drop-down and returns focus to the control.
		/// </summary>
		private void DropDownCalendar_SelectionChanged(object sender, EventArgs e)
		{
			try
			{
				if (this.PValidationStyle.ValidationType == ValidationTypes.DateTime || this.PValidationStyle.ValidationType == ValidationTypes.String)
				{
					this.Value = (this.MyDropDownButton.DropDownControl as ELCalendar).Value;
				}
			}
			catch
			{
			}
			if (this.MyDropDownContainer != null)
			{
				this.MyDropDownContainer.CloseDropDown();
			}
			base.Select();
		}

		/// <summary>
		/// The calculator's OK sets Value only for Numeric and String types, ignoring errors, then
		/// closes the drop-down and refocuses the control.
		/// </summary>
		private void DropDownCalculator_OkButtonClick(object sender, EventArgs e)
		{
			try
			{
				if (this.PValidationStyle.ValidationType == ValidationTypes.Numeric || this.PValidationStyle.ValidationType == ValidationTypes.String)
				{
					this.Value = (this.MyDropDownButton.DropDownControl as ELCalculator).Value;
				}
			}
			catch
			{
			}
			if (this.MyDropDownContainer != null)
			{
				this.MyDropDownContainer.CloseDropDown();
			}
			base.Select();
		}

		/// <summary>
		/// Cancel closes the drop-down without touching Value.
		/// </summary>
		private void DropDownCalculator_CancelButtonClick(object sender, EventArgs e)
		{
			if (this.MyDropDownContainer != null)
			{
				this.MyDropDownContainer.CloseDropDown();
			}
			base.Select();
		}

		/// <summary>
		/// Commits the current section before repainting. The selected state is kept while the
		/// control is in its mouse-over Focus state.
		/// </summary>
		private void OnMaskedLostFocus(EventArgs e)
		{
			if (this.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Focus)
			{
				this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.None;
				this.MySelected = false;
			}
			if (this._CurrentSection != null)
			{
				this._CurrentSection.CommitChanges();
			}
			this.DoRefresh();
		}

		/// <summary>
		/// The first focus selects the first selectable section: incrementing from -1 requests
		/// position 0, and the setter steps past separators.
		/// </summary>
		private void OnMaskedGotFocus(EventArgs e)
		{
			if (this.MyControlState != Draterio.Windows.Forms.v1.Common.ControlStates.Highlight)
			{
				this.MyControlState = Draterio.Windows.Forms.v1.Common.ControlStates.Highlight;
				this.MySelected = true;
			}
			if (this._SelectionPosition < 0)
			{
				this.SelectionPosition++;
			}
			this.DoRefresh();
		}

		/// <summary>
		/// Lays the sections out in a row, from the left edge or, in right-to-left mode, from the
		/// right edge leftwards, each as wide as its measured text. Each rectangle is stored in
		/// Bounds for the hit tests in OnMaskedMouseDown. Text is drawn only when Value is a
		/// DateTime or the section is a separator, so an empty value shows just the separators.
		/// </summary>
		private void OnMaskedPaint(PaintEventArgs e)
		{
			Rectangle sectionBounds = Rectangle.Empty;
			int x = 0;
			if (base.RightToLeft == RightToLeft.Yes)
			{
				x = e.ClipRectangle.Width;
			}
			StringFormat stringFormat = new StringFormat();
			int sectionIndex;
			for (sectionIndex = 0; sectionIndex < this.PSections.Count; sectionIndex++)
			{
				BaseDateTimeSection baseDateTimeSection = this.PSections[sectionIndex];
				SizeF textSize = SizeF.Empty;
				// A four-digit year is measured with a fixed four-digit sample rather than its own
				// text.
				if (baseDateTimeSection is YearSection && baseDateTimeSection.SectionFormat == "yyyy")
				{
					textSize = e.Graphics.MeasureString("1234", this.Font);
				}
				else
				{
					textSize = e.Graphics.MeasureString(baseDateTimeSection.Text, this.Font);
				}
				if (base.RightToLeft == RightToLeft.Yes)
				{
					// In right-to-left mode, x is the right edge and moves left by each section's
					// width.
					sectionBounds = Rectangle.FromLTRB(x - (int)Math.Ceiling(textSize.Width), 0, x, (int)Math.Ceiling(textSize.Height));
				}
				else
				{
					sectionBounds = Rectangle.FromLTRB(x, 0, x + (int)Math.Ceiling(textSize.Width), (int)Math.Ceiling(textSize.Height));
				}
				baseDateTimeSection.Bounds = sectionBounds;
				// The selection highlight appears only while the control has focus. Otherwise the
				// text colour follows the control state, with HoverStyle for Focus and FocusStyle
				// for Highlight.
				if (baseDateTimeSection.Selected && this.Focused)
				{
					e.Graphics.FillRectangle(SystemBrushes.Highlight, sectionBounds);
					if (this.Value is DateTime || baseDateTimeSection is Separator)
					{
						e.Graphics.DrawString(baseDateTimeSection.Text, this.Font, SystemBrushes.HighlightText, sectionBounds, stringFormat);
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
							if (controlStates != ControlStates.Highlight)
							{
								if (controlStates == ControlStates.Disabled)
								{
									if (this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor != Color.Empty)
									{
										solidBrush.Color = this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor;
									}
								}
							}
							else
							{
								if (this.PEditBoxStyle.StateStyles.FocusStyle.ForeColor != Color.Empty)
								{
									solidBrush.Color = this.PEditBoxStyle.StateStyles.FocusStyle.ForeColor;
								}
							}
						}
						else
						{
							if (this.PEditBoxStyle.StateStyles.HoverStyle.ForeColor != Color.Empty)
							{
								solidBrush.Color = this.PEditBoxStyle.StateStyles.HoverStyle.ForeColor;
							}
						}
					}
					if (this.Value is DateTime || baseDateTimeSection is Separator)
					{
						e.Graphics.DrawString(baseDateTimeSection.Text, this.Font, solidBrush, sectionBounds, stringFormat);
					}
					solidBrush.Dispose();
				}
				if (base.RightToLeft == RightToLeft.Yes)
				{
					x -= sectionBounds.Width;
				}
				else
				{
					x += sectionBounds.Width;
				}
			}
			stringFormat.Dispose();
		}

		/// <summary>
		/// Only non-separator sections, and day sections of at most two pattern characters, take
		/// part. Each one's Selected flag is set from its own hit test, and the last hit wins. A
		/// new hit moves SelectionPosition. A miss marks the current section selected again, since
		/// the loop has just cleared it.
		/// </summary>
		private void OnMaskedMouseDown(MouseEventArgs e)
		{
			try
			{
				base.Focus();
			}
			catch
			{
			}
			int hitIndex = -1;
			for (int i = 0; i < this.PSections.Count; i++)
			{
				BaseDateTimeSection baseDateTimeSection = this.PSections[i];
				if (!(baseDateTimeSection is Separator))
				{
					if (!(baseDateTimeSection is DaySection) || baseDateTimeSection.SectionFormat.Length <= 2)
					{
						baseDateTimeSection.Selected = baseDateTimeSection.Hittest(e.X, e.Y);
						bool selected = baseDateTimeSection.Selected;
						if (selected)
						{
							hitIndex = i;
						}
					}
				}
			}
			if (hitIndex != -1 && hitIndex != this._SelectionPosition)
			{
				this.SelectionPosition = hitIndex;
				base.DoRefresh(this.MyEditBoxRectangle);
			}
			if (hitIndex == -1 && this._SelectionPosition != -1)
			{
				this.PSections[this._SelectionPosition].Selected = true;
			}
		}

		/// <summary>
		/// In masked DateTime mode with a selected section, the control handles keys itself. Left
		/// and Right move the selection (swapped in right-to-left mode), and Up and Down step the
		/// section value. Tab returns false so normal tab handling continues. Other keys are
		/// offered to the section as characters unless the style is read-only. Every other case
		/// goes to the base.
		/// </summary>
		protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
		{
			bool result;
			if (this.PValidationStyle.ValidationType != ValidationTypes.DateTime || this.PValidationStyle.DateTimeValidationStyle.EntryType != DateTimeEntryTypes.Masked)
			{
				result = base.ProcessCmdKey(ref msg, keyData);
			}
			else
			{
				if (this._SelectionPosition < 0)
				{
					result = base.ProcessCmdKey(ref msg, keyData);
				}
				else
				{
					switch (keyData)
					{
					case Keys.Left:
						if (base.RightToLeft == RightToLeft.Yes)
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
						if (this.ProcessStep(true))
						{
							this.DoRefresh();
						}
						result = true;
						break;
					case Keys.Right:
						if (base.RightToLeft == RightToLeft.Yes)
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
						if (this.ProcessStep(false))
						{
							this.DoRefresh();
						}
						result = true;
						break;
					case Keys.Tab:
						result = false;
						break;
					default:
						if (!this.PValidationStyle.ReadOnly)
						{
							// Casting to char keeps the low 16 bits, which drops the modifier
							// flags. NumPad0 to NumPad9 fall between '_' and 'j' and are moved
							// down by 48 to '0' to '9'; NumPad5 gives '5'.
							char c = (char)keyData;
							if (c > '_' && c < 'j')
							{
								c = Convert.ToChar(c - 48);
							}
							// A character the section rejects falls through to base processing.
							if (this._CurrentSection.InsertChar(c))
							{
								this.DoRefresh();
								result = true;
								break;
							}
						}
						result = base.ProcessCmdKey(ref msg, keyData);
						break;
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Shows or hides the inner text box to match the mode. Masked DateTime and None hide it
		/// and call ChangeTabStop(true), and masked mode also rebuilds the sections. Any other type
		/// shows the box again and calls ChangeTabStop(false). The text box is then validated
		/// against the style and the control repainted.
		/// </summary>
		private void ValidationStylePropertyChanged(object sender, EventArgs e)
		{
			if (this.PValidationStyle.ValidationType == ValidationTypes.DateTime && this.PValidationStyle.DateTimeValidationStyle.EntryType == DateTimeEntryTypes.Masked)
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
				if (this.PValidationStyle.ValidationType == ValidationTypes.None)
				{
					this.MyTextBox.Visible = false;
					this.ChangeTabStop(true);
				}
				else
				{
					if (!this.MyTextBox.Visible)
					{
						this.MyTextBox.Visible = true;
						this.ChangeTabStop(false);
					}
				}
			}
			this.PValidationStyle.ValidateTextBox();
			this.DoRefresh();
		}

		/// <summary>
		/// Counts the sections the masked editor can select: not separators, and day sections only
		/// when their pattern has at most two characters ('dd' counts, 'dddd' does not). The
		/// SelectionPosition setter uses it before skipping a long day section.
		/// </summary>
		private int SelectableSectionCount()
		{
			int count = 0;
			foreach (BaseDateTimeSection baseDateTimeSection in this.PSections)
			{
				if (!(baseDateTimeSection is Separator))
				{
					if (!(baseDateTimeSection is DaySection) || baseDateTimeSection.SectionFormat.Length <= 2)
					{
						count++;
					}
				}
			}
			return count;
		}

		internal BaseDateTimeSection CurrentSection
		{
			get
			{
				return this._CurrentSection;
			}
		}

		/// <summary>
		/// Commits an in-progress edit on the old section, then wraps the index into range: with 5
		/// sections, 5 becomes 0 and -1 becomes 4. Separators and long day sections are skipped by
		/// repeating the same step, so from Month at 0 in Month, separator, Day, moving right lands
		/// on 2. A selectable section ends as the only one marked Selected, and the edit box
		/// repaints.
		/// </summary>
		internal int SelectionPosition
		{
			get
			{
				return this._SelectionPosition;
			}
			set
			{
				if (this._SelectionPosition != value)
				{
					if (this._CurrentSection != null && this._CurrentSection.InEdit)
					{
						this._CurrentSection.CommitChanges();
						this._CurrentSection.InEdit = false;
					}
					// The step is computed before wrapping, so a wrap from 4 to 0 keeps the step
					// of +1 and skipping continues in the same direction.
					int step = value - this._SelectionPosition;
					this._SelectionPosition = value;
					if (this._SelectionPosition >= this.PSections.Count)
					{
						this._SelectionPosition = 0;
					}
					if (this._SelectionPosition < 0)
					{
						this._SelectionPosition = this.PSections.Count - 1;
					}
					this._CurrentSection = this.PSections[this._SelectionPosition];
					if (this._CurrentSection is Separator)
					{
						if (this.PSections.Count > 1)
						{
							this.SelectionPosition += step;
						}
					}
					else
					{
						if (this._CurrentSection is DaySection && this._CurrentSection.SectionFormat.Length > 2)
						{
							if (this.SelectableSectionCount() > 0)
							{
								this.SelectionPosition += step;
							}
						}
						else
						{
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

		/// <summary>
		/// Picks the current culture's pattern for FormatType; any other FormatType keeps the
		/// previous PDateMask. A non-empty mask is split into tokens, and each token becomes a
		/// section by its first letter: M month, d day, y year, H or h hour, m minute, s second, t
		/// AM/PM, anything else a separator. The selection is reset to none.
		/// </summary>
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
			if (this.PDateMask != null && this.PDateMask.Length > 0)
			{
				this.PSections.Clear();
				ArrayList arrayList = this.SplitMask();
				foreach (string text in arrayList)
				{
					if (text.StartsWith("M"))
					{
						BaseDateTimeSection monthSection = this.PSections.Add(typeof(MonthSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
						monthSection.SectionFormat = text;
					}
					else
					{
						if (text.StartsWith("d"))
						{
							BaseDateTimeSection daySection = this.PSections.Add(typeof(DaySection), new SectionValueChangedHandler(this.section_SectionValueChanged));
							daySection.SectionFormat = text;
						}
						else
						{
							if (text.StartsWith("y"))
							{
								BaseDateTimeSection yearSection = this.PSections.Add(typeof(YearSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
								yearSection.SectionFormat = text;
							}
							else
							{
								if (text.StartsWith("H"))
								{
									BaseDateTimeSection hourSection = this.PSections.Add(typeof(HourSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
									hourSection.SectionFormat = text;
								}
								else
								{
									if (text.StartsWith("h"))
									{
										BaseDateTimeSection hourSection = this.PSections.Add(typeof(HourSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
										hourSection.SectionFormat = text;
									}
									else
									{
										if (text.StartsWith("m"))
										{
											BaseDateTimeSection minuteSection = this.PSections.Add(typeof(MinuteSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
											minuteSection.SectionFormat = text;
										}
										else
										{
											if (text.StartsWith("s"))
											{
												BaseDateTimeSection secondSection = this.PSections.Add(typeof(SecondSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
												secondSection.SectionFormat = text;
											}
											else
											{
												if (text.StartsWith("t"))
												{
													BaseDateTimeSection amPmSection = this.PSections.Add(typeof(AMPMSection), new SectionValueChangedHandler(this.section_SectionValueChanged));
													amPmSection.SectionFormat = text;
												}
												else
												{
													// Only ':' and '.' separators get text here, from
													// the style's time and date separators. Other
													// tokens, such as '/' or a space, are added without
													// setting Text.
													BaseDateTimeSection separator = this.PSections.Add(typeof(Separator), new SectionValueChangedHandler(this.section_SectionValueChanged));
													if (text != null)
													{
														if (!(text == ":"))
														{
															if (text == ".")
															{
																separator.Text = this.PValidationStyle.DateTimeValidationStyle.MyDateTimeFormat.DateSeparator;
															}
														}
														else
														{
															separator.Text = this.PValidationStyle.DateTimeValidationStyle.MyDateTimeFormat.TimeSeparator;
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
			this._SelectionPosition = -1;
		}

		/// <summary>
		/// Splits the pattern into runs of word characters and single other characters: 'd.MM.yyyy
		/// HH:mm' gives d, ., MM, ., yyyy, space, HH, :, mm. Adjacent letters of different kinds
		/// stay in one token.
		/// </summary>
		private ArrayList SplitMask()
		{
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

		/// <summary>
		/// Steps the current section by the style's increment for its type (year, month, day, hour,
		/// minute or second) and returns what the section reports. Other section types and a null
		/// current section return false, so nothing is repainted.
		/// </summary>
		private bool ProcessStep(bool increment)
		{
			bool result;
			if (this._CurrentSection == null)
			{
				result = false;
			}
			else
			{
				if (this._CurrentSection is YearSection)
				{
					if (increment)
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
					if (this._CurrentSection is MonthSection)
					{
						if (increment)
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
						if (this._CurrentSection is DaySection)
						{
							if (increment)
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
							if (this._CurrentSection is HourSection)
							{
								if (increment)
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
								if (this._CurrentSection is MinuteSection)
								{
									if (increment)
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
									if (this._CurrentSection is SecondSection)
									{
										if (increment)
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

		/// <summary>
		/// Raises ValueChanged only when the new value differs from the last reported one. A null
		/// last value changes on any non-null value, DBNull compares by reference, and anything
		/// else uses Equals. Boxed 5.0 against 5.0 is no change, while 5.0 against null is a
		/// change.
		/// </summary>
		private void CheckValueChanged(object NewValue)
		{
			bool changed = false;
			if (this.MyLastValue == null)
			{
				if (NewValue != null)
				{
					changed = true;
				}
			}
			else
			{
				if (this.MyLastValue == DBNull.Value)
				{
					if (NewValue != DBNull.Value)
					{
						changed = true;
					}
				}
				else
				{
					if (!this.MyLastValue.Equals(NewValue))
					{
						changed = true;
					}
				}
			}
			if (changed)
			{
				this.MyLastValue = NewValue;
				this.OnValueChanged();
			}
		}

		/// <summary>
		/// None mode repaints first, because the control draws the value itself; then listeners are
		/// told.
		/// </summary>
		protected void OnValueChanged()
		{
			if (this.PValidationStyle.ValidationType == ValidationTypes.None)
			{
				this.DoRefresh();
			}
			if (this.ValueChanged != null)
			{
				this.ValueChanged(this, EventArgs.Empty);
			}
		}

		/// <summary>
		/// Only Mask validation can report an invalid entry; every other type counts as valid.
		/// </summary>
		public bool IsEntryValid()
		{
			bool result;
			if (this.PValidationStyle.ValidationType != ValidationTypes.Mask)
			{
				result = true;
			}
			else
			{
				result = this.PValidationStyle.MaskValidationStyle.IsEntryValid();
			}
			return result;
		}

		/// <summary>
		/// Closes an open container drop-down and returns focus to the control.
		/// </summary>
		public void CloseDropDown()
		{
			bool myDropDownActive = this.MyDropDownActive;
			// MyDropDownActive is also set for context-menu drop-downs and stays set after the
			// container closed, so only an existing container is closed.
			if (myDropDownActive && this.MyDropDownContainer != null)
			{
				this.MyDropDownContainer.CloseDropDown();
				base.Select();
			}
		}

		/// <summary>
		/// Opens a DropDown-type button's drop-down from code, closing any open one first; other
		/// button types are ignored. Unlike a click, this never toggles the drop-down closed.
		/// </summary>
		public void ShowDropDown(ELEntryBoxButton MyELEntryBoxButton)
		{
			if (MyELEntryBoxButton.ButtonType == EntryBoxButtonTypes.DropDown)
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
