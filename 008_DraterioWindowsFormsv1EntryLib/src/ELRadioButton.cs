/*
 * A radio-button control that paints itself: mouse, focus, key and enabled events move one
 * ControlStates value, and painting applies that state's style overrides to copies of the base
 * styles. Setting Checked to true unchecks each AutoCheck sibling ELRadioButton under the same
 * parent, raises CheckedChanged and repaints, while Value maps Checked onto CheckedValue or
 * UncheckedValue for data binding. Hit testing uses the border path built by the last paint for
 * the two scheme-painted visual styles and the whole client rectangle otherwise. Standard click
 * handling is switched off, so clicks are raised by hand from mouse-up, Enter, Space, the arrow
 * keys and mnemonics. Tab stops are moved among AutoCheck siblings so the focused or checked
 * button keeps the tab stop.
 */
using System;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Text;
using System.Reflection;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Design;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;
using ContentAlignment = System.Drawing.ContentAlignment;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Radio button built on ELButtonBase, with Value as its default binding property; the checked
	/// state is kept in PChecked and the visual state in MyControlState, and both feed every paint.
	/// </summary>
	[ToolboxItem(true)]
	[DefaultBindingProperty("Value")]
	[LicenseProvider(typeof(KWF1LicenseProvider))]
	[Designer(typeof(ELRadioButtonDesigner))]
	[ToolboxBitmap(typeof(ELRadioButton), "ELRadioButton.ico")]
	public class ELRadioButton : ELButtonBase
	{
		/// <summary>
		/// Backing field for Checked; the Value getter and setter and the painting code also read
		/// it directly.
		/// </summary>
		protected bool PChecked;
		protected bool PAutoCheck = true;
		protected ContentAlignment PCheckAlign = ContentAlignment.MiddleLeft;
		protected Size PCheckSize = Size.Empty;
		protected Point PCheckIndent = Point.Empty;
		protected bool PEnableThemes = true;
		/// <summary>
		/// Chooses the paint path in OnPaint and the hit-test rule in CheckPointInPath; the two
		/// scheme values hit-test against MyGraphicsPath, and Button paints as a push button.
		/// </summary>
		protected CheckBoxVisualStyles PVisualStyle = CheckBoxVisualStyles.Office2007;
		protected bool PDrawFocusRectangle = false;
		/// <summary>
		/// Cursor shown only while the pointer is inside the hit region; OnMouseMove swaps between
		/// it and MyOldCursor.
		/// </summary>
		protected Cursor PCursor = Cursors.Default;
		/// <summary>
		/// Returned by Value while checked; a Value assignment equal to this object checks the
		/// button.
		/// </summary>
		protected object PCheckedValue = true;
		protected object PUncheckedValue = false;

		/// <summary>
		/// Current visual state, driven by the mouse, focus, key and enabled handlers and read by
		/// every drawing method to pick state styles and renderer elements.
		/// </summary>
		private ControlStates MyControlState = ControlStates.Normal;
		/// <summary>
		/// Border outline from the most recent DrawControlDefault; it is both painted and used as
		/// the hit region, so hit tests before the first paint see an empty path.
		/// </summary>
		private GraphicsPath MyGraphicsPath = new GraphicsPath();
		/// <summary>
		/// Last known pointer position in client coordinates; (-1, -1) lies outside both the client
		/// rectangle and the path, so it makes CheckPointInPath return false.
		/// </summary>
		private Point MyCursorPosition = new Point(-1, -1);
		/// <summary>
		/// Fallback glyph size used whenever CheckSize has a zero width or height.
		/// </summary>
		private Size MyCheckSize = new Size(13, 13);
		/// <summary>
		/// True between OnGotFocus and OnLostFocus; decides whether the resting state is HotFocus
		/// or Normal and whether a focus rectangle is drawn.
		/// </summary>
		private bool MySelected = false;
		/// <summary>
		/// Cursor to restore when the pointer leaves the hit region, captured in OnMouseEnter from
		/// the parent if there is one.
		/// </summary>
		private Cursor MyOldCursor = Cursors.Default;
		/// <summary>
		/// While true, the first change of Checked runs AdjustTabStops(false), which clears this
		/// flag on every sibling ELRadioButton so later changes on them skip that step.
		/// </summary>
		internal bool MyFirstFocus = true;

		[Description("Occurs whenever the Checked property is changed.")]
		public event EventHandler CheckedChanged;

		#region Constructors

		/// <summary>
		/// Initializes the ELRadioButton
		/// </summary>
		public ELRadioButton()
		{
			//If the calling Assembly is a different assembly then this library then make licensing Checks
			if (Assembly.GetCallingAssembly() != typeof(ELRadioButton).Assembly)
			{
				// Only callers from another assembly go through the KWF1LicenseProvider check;
				// construction from inside this library skips it.
				KWF1LicenseProvider.CheckLicense(typeof(ELRadioButton), this);
			}

			// Double buffering with all painting in WM_PAINT lets OnPaint redraw the whole control
			// on each Refresh without flicker.
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			// Standard click and double-click are disabled, so Click is raised only by OnMouseUp,
			// PerformClick and the key handlers, each of which decides whether the pointer or key
			// counts.
			SetStyle(ControlStyles.StandardClick | ControlStyles.StandardDoubleClick, false);
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets the cursor that is displayed when the mouse
		/// pointer is over the control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public new Cursor Cursor
		{
			// Returns the stored cursor, not base.Cursor, because OnMouseMove temporarily sets
			// base.Cursor to MyOldCursor outside the hit region.
			get { return PCursor; }
			set
			{
				PCursor = value;
				// Applied to the base immediately as well so the new cursor shows before the next
				// mouse move.
				base.Cursor = value;
			}
		}


		/// <summary>
		/// Indicates the value for Checked State.
		/// </summary>
		[Description("Indicates the value for Checked State.")]
		[Category("Behavior")]
		[DefaultValue(true)]
		[Editor(typeof(ObjectTypeUITypeEditor), typeof(UITypeEditor))]
		public object CheckedValue
		{
			get
			{
				// Stored as object so any type can be bound; the Value setter compares against it
				// with Equals.
				return PCheckedValue;
			}

			set
			{
				PCheckedValue = value;
			}
		}

		/// <summary>
		/// Indicates the value for Unchecked State.
		/// </summary>
		[Description("Indicates the value for Unchecked State.")]
		[Category("Behavior")]
		[DefaultValue(false)]
		[Editor(typeof(ObjectTypeUITypeEditor), typeof(UITypeEditor))]
		public object UncheckedValue
		{
			get
			{
				return PUncheckedValue;
			}

			set
			{
				PUncheckedValue = value;
			}
		}

		/// <summary>
		/// Causes the check box to automatically change state when clicked.
		/// </summary>
		[Category("Behavior"), DefaultValue(true),
		Description("Causes the check box to automatically change state when clicked.")]
		public bool AutoCheck
		{
			get { return PAutoCheck; }
			set
			{
				PAutoCheck = value;
				// Repaints because AutoCheck also decides whether arrow keys click and whether
				// mouse-up checks the button.
				DoRefresh();
			}
		}

		/// <summary>
		/// Determines the location of the check box inside the control.
		/// </summary>
		[Category("Appearance"), DefaultValue(ContentAlignment.MiddleLeft),
		Description("Determines the location of the check box inside the control.")]
		public ContentAlignment CheckAlign
		{
			get { return PCheckAlign; }
			set
			{
				PCheckAlign = value;
				// Passed through RtlTranslateContent at paint time, so a Left alignment is
				// mirrored when RightToLeft is on.
				DoRefresh();
			}
		}

		/// <summary>
		/// Determines the size of the check box inside the control to be drawn.
		/// </summary>
		[Category("Appearance"),
		Description("Determines the size of the check box inside the control to be drawn.")]
		public Size CheckSize
		{
			get { return PCheckSize; }
			set
			{
				// Size.Empty or any zero dimension means the 13x13 default in MyCheckSize is drawn
				// instead.
				PCheckSize = value;
				DoRefresh();
			}
		}

		// Resets the value of CheckSize to Empty
		public void ResetCheckSize()
		{
			CheckSize = Size.Empty;
		}

		/// <summary>
		/// The designer uses ShouldSerializeCheckSize and ResetCheckSize by naming convention, so
		/// only a non-empty size is written to designer code.
		/// </summary>
		public bool ShouldSerializeCheckSize()
		{
			return !PCheckSize.Equals(Size.Empty);
		}

		/// <summary>
		/// Indicates whether the check box is checked or unchecked.
		/// </summary>
		[Category("Appearance"), Description("Indicates whether the check box is checked or unchecked."),
		DefaultValue(false), RefreshProperties(RefreshProperties.Repaint)]
		public bool Checked
		{
			get { return PChecked; }
			set
			{
				// Assigning the current value does nothing, so no event fires and siblings are not
				// touched.
				if (value == PChecked)
				{
					return;
				}

				// Old value kept so the change event below fires only on a real transition.
				bool TempPChecked = PChecked;
				PChecked = value;
				// The first change moves tab stops away from AutoCheck siblings and clears their
				// MyFirstFocus flags.
				if (MyFirstFocus)
				{
					AdjustTabStops(false);
				}

				//Adjust RadioButtons
				if (PChecked)
				{
					// Only siblings in the same parent's Controls collection form a group; buttons
					// in another container are unaffected.
					Control c = Parent;
					if (c != null)
					{
						ELRadioButton r;
						PropertyDescriptor prop;

						foreach (Control o in c.Controls)
						{
							if (o is ELRadioButton && o != this)
							{
								r = (ELRadioButton)o;
								if (r.AutoCheck && r.Checked)
								{
									// Each checked AutoCheck sibling is unchecked through the
									// Checked property descriptor, which runs that sibling's own
									// setter and raises its CheckedChanged; siblings with
									// AutoCheck off stay checked.
									prop = TypeDescriptor.GetProperties(this)["Checked"];
									prop.SetValue(r, false);
								}
							}
						}
					}

					// The newly checked button takes the tab stop that AdjustTabStops removed from
					// its siblings.
					TabStop = true;
				}

				if (TempPChecked != PChecked)
				{
					// CheckedChanged is raised before the repaint, so handlers see the new Checked
					// value while the old look is still on screen.
					OnCheckedChanged(new EventArgs());
					DoRefresh();
				}
			}
		}

		/// <summary>
		/// Indicates whether a FocusRectangle should be drawn when the control has focus.
		/// </summary>
		[Category("Appearance"), DefaultValue(false),
		Description("Indicates whether a FocusRectangle should be drawn when the control has focus.")]
		public bool DrawFocusRectangle
		{
			get { return PDrawFocusRectangle; }
			set
			{
				PDrawFocusRectangle = value;
				// The focus rectangle is drawn only when the control is selected, so repainting
				// right away is limited to the HotFocus state.
				if (MyControlState == ControlStates.HotFocus)
				{
					DoRefresh();
				}
			}
		}

		/// <summary>
		/// Indicates the indent values for the check box to be drawn.
		/// </summary>
		[Category("Appearance"),
		Description("Indicates the indent values for the check box to be drawn.")]
		public Point CheckIndent
		{
			get { return PCheckIndent; }
			set
			{
				// X shifts the glyph horizontally away from the aligned edge and Y vertically; for
				// centred alignments the doubled indent is subtracted before halving.
				PCheckIndent = value;
				DoRefresh();
			}
		}

		// Resets the value of CheckIndent to Empty
		public void ResetCheckIndent()
		{
			CheckIndent = Point.Empty;
		}

		public bool ShouldSerializeCheckIndent()
		{
			return !PCheckIndent.Equals(Point.Empty);
		}

		/// <summary>
		/// Causes the check box to be drawn themed on supported environments.
		/// </summary>
		[Category("Appearance"), DefaultValue(true),
		Description("Causes the check box to be drawn themed on supported environments.")]
		public bool EnableThemes
		{
			// Themes take effect only where VisualStyleRenderer is supported and the application's
			// visual styles cover the client area; otherwise ControlPaint drawing is used.
			get { return PEnableThemes; }
			set
			{
				PEnableThemes = value;
				DoRefresh();
			}
		}

		/// <summary>
		/// Indicates the VisualStyle of the Control.
		/// </summary>
		[Category("Appearance"), DefaultValue(CheckBoxVisualStyles.Office2007),
		Description("Indicates the VisualStyle of the Control.")]
		public CheckBoxVisualStyles VisualStyle
		{
			get { return PVisualStyle; }
			set
			{
				PVisualStyle = value;
				DoRefresh();
			}
		}

		/// <summary>
		/// Represents the value of the control.
		/// </summary>
		[Bindable(true), DefaultValue(null), Browsable(false)]
		[Description("Represents the value of the control.")]
		public object Value
		{
			get
			{
				// Reports CheckedValue or UncheckedValue, so a bound source sees the mapped object
				// rather than a bool.
				if (PChecked)
					return PCheckedValue;
				return PUncheckedValue;
			}

			set
			{
				// A null assignment writes PChecked directly, so it does not raise CheckedChanged,
				// uncheck siblings or repaint.
				if (value == null)
				{
					PChecked = false;
				}
				else
				{
					// Equality uses the incoming value's Equals; with the defaults, true checks
					// and false or any other non-null value unchecks through the Checked setter.
					if (value.Equals(PCheckedValue))
					{
						Checked = true;
					}
					else
					{
						Checked = false;
					}
				}
			}
		}

		#endregion

		#region Event Methods

		/// <summary>
		/// Raises CheckedChanged; derived classes can override this to react before or instead of
		/// the handlers.
		/// </summary>
		protected virtual void OnCheckedChanged(EventArgs e)
		{
			if (CheckedChanged != null)
			{
				CheckedChanged(this, e);
			}
		}

		#endregion

		#region Overriden Members

		// <summary>
		// Disposes of the resources (other than memory) used by the control.
		// </summary>
		// <param name="disposing">true to release both managed and unmanaged resources; 
		// false to release only unmanaged resources.</param>
		protected override void Dispose(bool disposing)
		{
			// The shared graphics path is a GDI+ object, so it is freed on explicit disposal and
			// set to null, which CheckPointInPath treats as no hit.
			if (disposing)
			{
				if (MyGraphicsPath != null)
				{
					MyGraphicsPath.Dispose();
					MyGraphicsPath = null;
				}
			}

			base.Dispose(disposing);
		}

		#endregion

		#region Helper Methods

		private bool CheckPointInPath(int MyX, int MyY)
		{
			// For the two scheme styles a point counts only inside the border path from the last
			// paint, so rounded corners are not clickable.
			if (PVisualStyle == CheckBoxVisualStyles.Office2007 || PVisualStyle == CheckBoxVisualStyles.Office2003)
			{
				if (MyGraphicsPath == null)
				{
					return false;
				}
				else if (MyGraphicsPath.IsVisible(MyX, MyY))
				{
					return true;
				}
				return false;
			}
			else
			{
				// For every other style any point within the control's bounds counts.
				Rectangle r = new Rectangle(Point.Empty, Size);
				if (r.Contains(MyX, MyY))
				{
					return true;
				}
				return false;
			}
		}

		#endregion

		#region Overriden Methods

		/// <summary>
		/// Triggers Mouse Enter
		/// </summary>
		/// <param name="e"></param>
		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			if (Parent != null)
			{
				// The parent's cursor is what the pointer showed before entering, so it is
				// restored outside the hit region.
				MyOldCursor = Parent.Cursor;
			}
			else
			{
				MyOldCursor = base.Cursor;
			}
		}

		/// <summary>
		/// Triggers Mouse Move
		/// </summary>
		/// <param name="e"></param>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);

			//Set Cursor
			if (CheckPointInPath(e.X, e.Y))
			{
				// Inside the hit region the configured cursor is shown, outside it MyOldCursor, so
				// for shaped borders the cursor changes only over the visible shape.
				base.Cursor = PCursor;
			}
			else
			{
				base.Cursor = MyOldCursor;
			}

			//Set Painting-States if necessary
			MyCursorPosition = new Point(e.X, e.Y);
			// The state changes only on a transition and each change repaints once; inside the
			// region a free pointer gives HotNormal and a held left button gives Pressed.
			if (CheckPointInPath(e.X, e.Y))
			{
				if (MyControlState != ControlStates.HotNormal && e.Button == MouseButtons.None)
				{
					MyControlState = ControlStates.HotNormal;
					Refresh();
				}
				else if (MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left)
				{
					MyControlState = ControlStates.Pressed;
					Refresh();
				}
			}
			else
			{
				// Dragging out of the region with the left button held drops Pressed back to
				// HotNormal; with no button held the state rests at HotFocus when focused and
				// Normal otherwise.
				if (MyControlState != ControlStates.HotNormal && e.Button == MouseButtons.Left)
				{
					MyControlState = ControlStates.HotNormal;
					Refresh();
				}
				else if (MySelected && MyControlState != ControlStates.HotFocus && e.Button == MouseButtons.None)
				{
					MyControlState = ControlStates.HotFocus;
					Refresh();
				}
				else if (!MySelected && MyControlState != ControlStates.Normal && e.Button == MouseButtons.None)
				{
					MyControlState = ControlStates.Normal;
					Refresh();
				}
			}
		}

		/// <summary>
		/// Triggers Mouse leave
		/// </summary>
		/// <param name="e"></param>
		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			// Resetting to (-1, -1) makes later hit tests in OnLostFocus, OnMouseUp and OnClick
			// treat the pointer as outside.
			MyCursorPosition = new Point(-1, -1);

			// A disabled control keeps its Disabled state when the pointer leaves.
			if (MySelected && MyControlState != ControlStates.Disabled)
			{
				MyControlState = ControlStates.HotFocus;
			}
			else if (MyControlState != ControlStates.Disabled)
			{
				MyControlState = ControlStates.Normal;
			}
			Refresh();
		}

		/// <summary>
		/// Triggers Gotfocus
		/// </summary>
		/// <param name="e"></param>
		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus(e);
			MySelected = true;
			// Only a Normal state becomes HotFocus, so gaining focus while hovered or pressed
			// keeps that look.
			if (MyControlState == ControlStates.Normal)
			{
				MyControlState = ControlStates.HotFocus;
			}
			Refresh();

			// Focus entering this button removes the tab stop from AutoCheck siblings, keeping one
			// tab stop in the group.
			AdjustTabStops(true);
		}

		/// <summary>
		/// Triggers Lostfocus
		/// </summary>
		/// <param name="e"></param>
		protected override void OnLostFocus(EventArgs e)
		{
			base.OnLostFocus(e);
			Form f = FindForm();

			// Without a hover state and with the pointer outside, the state drops to Normal; a
			// hovered control keeps HotNormal unless its form is no longer the active form.
			if (MyControlState != ControlStates.HotNormal &&
				!CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
			{
				MyControlState = ControlStates.Normal;
			}
			else if (f != null && f != Form.ActiveForm)
			{
				MyControlState = ControlStates.Normal;
			}



			MySelected = false;
			Refresh();
		}

		/// <summary>
		/// Triggers Mouse Down
		/// </summary>
		/// <param name="e"></param>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			// The press registers only when MyCursorPosition, set by the preceding mouse move,
			// lies in the hit region; Select then moves focus here.
			if (e.Button == MouseButtons.Left &&
				CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
			{
				MyControlState = ControlStates.Pressed;
				Refresh();

				Select();
			}
			base.OnMouseDown(e);
		}

		/// <summary>
		/// Trigger Mouse Up
		/// </summary>
		/// <param name="e"></param>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left)
			{
				// Click is attempted on every left release; the OnClick override drops it when the
				// pointer is outside the hit region.
				this.OnClick(EventArgs.Empty);
			}

			// Releasing outside the region leaves a hover look, and releasing inside with
			// AutoCheck on checks the button; a checked button is not unchecked by clicking it
			// again.
			if (e.Button == MouseButtons.Left &&
				!CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y) &&
				MyControlState != ControlStates.Disabled)
			{
				MyControlState = ControlStates.HotNormal;
				Refresh();
			}
			else if (e.Button == MouseButtons.Left &&
				CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y) && PAutoCheck)
			{
				if (!PChecked)
				{
					Checked = true;
				}
			}

			base.OnMouseUp(e);
		}

		// Trigger Click
		protected override void OnClick(EventArgs e)
		{
			// Clicks with the pointer outside the hit region are swallowed, so the base Click
			// event fires only inside it.
			if (!CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
			{
				return;
			}

			base.OnClick(e);
		}

		/// <summary>
		/// Draws the Control
		/// </summary>
		/// <param name="e"></param>
		protected override void OnPaint(PaintEventArgs e)
		{
			// In Button style a checked control is always drawn with the Pressed look, whatever
			// the mouse is doing.
			if (PVisualStyle == CheckBoxVisualStyles.Button)
			{
				if (PChecked)
				{
					DrawSystemStandardButton(e.Graphics, ControlStates.Pressed, new Rectangle(0, 0, Width, Height));
				}
				else
				{
					DrawSystemStandardButton(e.Graphics, MyControlState, new Rectangle(0, 0, Width, Height));
				}
			}
			else
			{
				DrawControlDefault(e.Graphics, MyControlState);
			}
		}

		/// <summary>
		/// Triggers SystemColorChanged
		/// </summary>
		/// <param name="e"></param>
		protected override void OnSystemColorsChanged(EventArgs e)
		{
			// The background bitmap is rebuilt because it may depend on system colours that just
			// changed.
			PBackgroundImageStyle.RefreshBitmap();

			base.OnSystemColorsChanged(e);
		}

		/// <summary>
		/// Triggers EnabledChanged
		/// </summary>
		/// <param name="e"></param>
		protected override void OnEnabledChanged(EventArgs e)
		{
			base.OnEnabledChanged(e);

			// Disabling forces the Disabled state; re-enabling picks HotNormal, HotFocus or Normal
			// from focus, form activation and the current pointer position.
			if (!Enabled && MyControlState != ControlStates.Disabled)
			{
				MyControlState = ControlStates.Disabled;
				DoRefresh();
			}
			else if (Enabled && MyControlState == ControlStates.Disabled)
			{
				if (MySelected == true)
				{
					// The pointer is read from the screen here because no mouse event brought its
					// position while disabled.
					MyCursorPosition = PointToClient(Cursor.Position);
					FindForm();
					bool Activated = (Form.ActiveForm == FindForm());
					if (Activated && CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
					{
						MyControlState = ControlStates.HotNormal;
					}
					else
					{
						MyCursorPosition = new Point(-1, -1);
						MyControlState = ControlStates.HotFocus;
					}
				}
				else
				{
					MyControlState = ControlStates.Normal;
				}
				DoRefresh();
			}
		}

		// Trigger KeyDown
		protected override void OnKeyDown(KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Space)
			{
				// Space only shows the pressed look here; the click and check happen in OnKeyUp.
				MyControlState = ControlStates.Pressed;
				Refresh();

				e.Handled = true;
			}

			base.OnKeyDown(e);
		}

		// Trigger KeyPress
		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			// Enter clicks immediately on key press, which checks the button when AutoCheck is on.
			if (e.KeyChar == '\r')
			{
				PerformClick();
				e.Handled = true;
			}
			base.OnKeyPress(e);
		}

		// Trigger KeyUp
		protected override void OnKeyUp(KeyEventArgs e)
		{
			// The && binds tighter than ||, so Space always clicks while the four arrow keys click
			// only when AutoCheck is on.
			if (e.KeyCode == Keys.Space || (e.KeyCode == Keys.Down ||
				e.KeyCode == Keys.Up || e.KeyCode == Keys.Left ||
				e.KeyCode == Keys.Right) && PAutoCheck)
			{
				PerformClick();
				if (PAutoCheck)
				{
					// The clicked button keeps the tab stop so Tab returns to it.
					TabStop = true;
				}

				MyCursorPosition = PointToClient(Cursor.Position);
				FindForm();
				bool Activated = (Form.ActiveForm == FindForm());

				// After the click the look is chosen from the real pointer: HotNormal if the form
				// is active and the pointer is inside, otherwise HotFocus with the position reset;
				// Disabled is left alone.
				if (Activated && CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
				{
					if (MyControlState != ControlStates.Disabled)
					{
						MyControlState = ControlStates.HotNormal;
					}
				}
				else
				{
					MyCursorPosition = new Point(-1, -1);
					if (MyControlState != ControlStates.Disabled)
					{
						MyControlState = ControlStates.HotFocus;
					}
				}
				DoRefresh();
				e.Handled = true;
			}

			base.OnKeyUp(e);
		}

		/// <summary>
		/// Try to set all other buttons to TabStop = false to correct focus problems
		/// </summary>
		/// <param name="Tabbed"></param>
		private void AdjustTabStops(bool Tabbed)
		{
			// Walks the parent's controls; with Tabbed false (called from Checked) siblings also
			// lose MyFirstFocus, while with Tabbed true (called on focus) only tab stops change.
			Control n = Parent;
			if (n != null)
			{
				foreach (Control o in n.Controls)
				{
					if (o is ELRadioButton && o != this)
					{
						if (!Tabbed)
						{
							((ELRadioButton)o).MyFirstFocus = false;
						}

						// Only AutoCheck siblings lose their tab stop; buttons with AutoCheck off
						// stay individually tabbable.
						if (((ELRadioButton)o).AutoCheck)
						{
							((ELRadioButton)o).TabStop = false;
						}
					}
				}
			}
		}

		/// <summary>
		/// This Function performs a Click Event as if the user had released the MouseButton
		/// </summary>
		public void PerformClick()
		{
			// A disabled control ignores programmatic and keyboard clicks altogether.
			if (Enabled)
			{
				if (PAutoCheck)
				{
					Checked = true;
				}

				// base.OnClick is called directly so the hit-region test in this class's OnClick
				// override does not block keyboard and programmatic clicks.
				base.OnClick(new EventArgs());
			}
		}

		/// <summary>
		/// Processes a mnemonic character. 
		/// </summary>
		/// <param name="charCode" type="System.Char">
		/// The character to process.
		/// </param>
		/// <returns>
		/// true if the character was processed as a mnemonic by the control; otherwise, false.
		/// </returns>
		protected override bool ProcessMnemonic(char charCode)
		{
			// A mnemonic clicks the button only when the text style shows hotkey prefixes and the
			// character matches the ampersand-marked letter in Text.
			if (PTextStyle.ShowHotkeyPrefix && IsMnemonic(charCode, Text))
			{
				PerformClick();
				return true;
			}
			else
			{
				return base.ProcessMnemonic(charCode);
			}
		}

		#endregion

		#region Drawing Methods

		/// <summary>
		/// Draws the Control flat
		/// </summary>
		/// <param name="MyGraphics"></param>
		/// <param name="MyRefControlState"></param>
		private void DrawControlDefault(Graphics MyGraphics, ControlStates MyRefControlState)
		{
			// The persistent styles are cloned so the per-state overrides below change only this
			// paint's copies.
			PaintStyle MyTmpPaintStyle = (PaintStyle)PBackgroundStyle.Clone();
			BorderStyle MyTmpBorderStyle = (BorderStyle)PBorderStyle.Clone();
			TextStyle MyTmpTextStyle = (TextStyle)PTextStyle.Clone();
			BackgroundImageStyle MyTmpBackgroundImageStyle = (BackgroundImageStyle)PBackgroundImageStyle.Clone();
			ForegroundImageStyle MyTmpForegroundImageStyle = (ForegroundImageStyle)PForegroundImageStyle.Clone();

			switch (MyRefControlState)
			{
				case ControlStates.Disabled:
					PStateStyles.DisabledStyle.UpdateBackgroundImageStyle(MyTmpBackgroundImageStyle);
					PStateStyles.DisabledStyle.UpdateBorderStyle(MyTmpBorderStyle);
					PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyTmpForegroundImageStyle, true);
					PStateStyles.DisabledStyle.UpdatePaintStyle(MyTmpPaintStyle);
					PStateStyles.DisabledStyle.UpdateTextStyle(MyTmpTextStyle, true);
					break;
				case ControlStates.HotFocus:
					PStateStyles.FocusStyle.UpdateBackgroundImageStyle(MyTmpBackgroundImageStyle);
					PStateStyles.FocusStyle.UpdateBorderStyle(MyTmpBorderStyle);
					PStateStyles.FocusStyle.UpdateForegroundImageStyle(MyTmpForegroundImageStyle);
					PStateStyles.FocusStyle.UpdatePaintStyle(MyTmpPaintStyle);
					PStateStyles.FocusStyle.UpdateTextStyle(MyTmpTextStyle);
					break;
				case ControlStates.HotNormal:
					PStateStyles.HoverStyle.UpdateBackgroundImageStyle(MyTmpBackgroundImageStyle);
					PStateStyles.HoverStyle.UpdateBorderStyle(MyTmpBorderStyle);
					PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyTmpForegroundImageStyle);
					PStateStyles.HoverStyle.UpdatePaintStyle(MyTmpPaintStyle);
					PStateStyles.HoverStyle.UpdateTextStyle(MyTmpTextStyle);
					break;
				case ControlStates.Pressed:
					PStateStyles.PressedStyle.UpdateBackgroundImageStyle(MyTmpBackgroundImageStyle);
					PStateStyles.PressedStyle.UpdateBorderStyle(MyTmpBorderStyle);
					PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyTmpForegroundImageStyle);
					PStateStyles.PressedStyle.UpdatePaintStyle(MyTmpPaintStyle);
					PStateStyles.PressedStyle.UpdateTextStyle(MyTmpTextStyle);
					break;
				case ControlStates.Normal:
					break;
			}

			// The old path is reset and then replaced by a fresh outline from the current border
			// style, which becomes the hit region for mouse events.
			MyGraphicsPath.Reset();
			Rectangle r = new Rectangle(0, 0, Width, Height);
			Rectangle rInner = MyTmpBorderStyle.GetInnerRectangle(r);
			Rectangle rText = Rectangle.Empty;
			Size s = Size.Empty;
			Rectangle rect = Rectangle.Empty;

			// An empty CheckSize or one with a zero width or height falls back to the 13x13
			// default.
			if (PCheckSize == Size.Empty || PCheckSize.Height == 0 || PCheckSize.Width == 0)
			{
				s = MyCheckSize;
			}
			else
			{
				s = PCheckSize;
			}

			// The glyph rectangle rect and text rectangle rText are computed from the RTL-adjusted
			// alignment; e.g. an inner rectangle (1,1,98,18), 13x13 glyph and zero indent under
			// MiddleLeft give rect (1,3,13,13) since (18-13)/2 = 2, and rText (14,1,85,18).
			switch (RtlTranslateContent(PCheckAlign))
			{
				case ContentAlignment.BottomLeft:
					rect = new Rectangle(rInner.Left + PCheckIndent.X,
						rInner.Bottom - s.Height - PCheckIndent.Y,
						s.Width, s.Height);
					rText = new Rectangle(rInner.Left + s.Width + PCheckIndent.X, rInner.Top,
						rInner.Width - s.Width - PCheckIndent.X, rInner.Height);
					break;
				case ContentAlignment.MiddleLeft:
					rect = new Rectangle(rInner.Left + PCheckIndent.X,
						(rInner.Height - s.Height) / 2 + rInner.Top,
						s.Width, s.Height);
					rText = new Rectangle(rInner.Left + s.Width + PCheckIndent.X, rInner.Top,
						rInner.Width - s.Width - PCheckIndent.X, rInner.Height);
					break;
				case ContentAlignment.TopLeft:
					rect = new Rectangle(rInner.Left + PCheckIndent.X, rInner.Top + PCheckIndent.Y,
						s.Width, s.Height);
					rText = new Rectangle(rInner.Left + s.Width + PCheckIndent.X, rInner.Top,
						rInner.Width - s.Width, rInner.Height);
					break;
				case ContentAlignment.BottomRight:
					rect = new Rectangle(rInner.Right - s.Width - PCheckIndent.X,
						rInner.Bottom - s.Height - PCheckIndent.Y,
						s.Width, s.Height);
					rText = new Rectangle(rInner.Left, rInner.Top,
						(rInner.Width - s.Width - PCheckIndent.X), rInner.Height);
					break;
				case ContentAlignment.MiddleRight:
					rect = new Rectangle(rInner.Right - s.Width - PCheckIndent.X,
						(rInner.Height - s.Height - 2 * PCheckIndent.Y) / 2 + rInner.Top,
						s.Width, s.Height);
					rText = new Rectangle(rInner.Left, rInner.Top,
						(rInner.Width - s.Width - PCheckIndent.X), rInner.Height);
					break;
				case ContentAlignment.TopRight:
					rect = new Rectangle(rInner.Right - s.Width - PCheckIndent.X, rInner.Top + PCheckIndent.Y,
						s.Width, s.Height);
					rText = new Rectangle(rInner.Left, rInner.Top,
						(rInner.Width - s.Width - PCheckIndent.X), rInner.Height);
					break;
				// Centred alignments place the glyph over the text area, so rText is the whole
				// inner rectangle; with the same numbers MiddleCenter puts the glyph at x =
				// (98-13)/2+1 = 43.
				case ContentAlignment.BottomCenter:
					rect = new Rectangle(
						(rInner.Width - s.Width - 2 * PCheckIndent.X) / 2 + rInner.Left,
						rInner.Bottom - s.Height - PCheckIndent.Y,
						s.Width, s.Height);
					rText = rInner;
					break;
				case ContentAlignment.MiddleCenter:
					rect = new Rectangle(
						(rInner.Width - s.Width - 2 * PCheckIndent.X) / 2 + rInner.Left,
						(rInner.Height - s.Height - 2 * PCheckIndent.Y) / 2 + rInner.Top,
						s.Width, s.Height);
					rText = rInner;
					break;
				case ContentAlignment.TopCenter:
					rect = new Rectangle(
						(rInner.Width - s.Width - 2 * PCheckIndent.X) / 2 + rInner.Left,
						rInner.Top + PCheckIndent.Y,
						s.Width, s.Height);
					rText = rInner;
					break;
			}

			MyGraphicsPath = MyTmpBorderStyle.GetGraphicsPath(r);

			// While MyFlashState is set the background comes from the flash style instead of the
			// state style, and the first scheme style is painted with the Error state.
			if (MyFlashState)
			{
				if (PVisualStyle == CheckBoxVisualStyles.Office2007)
				{
					PFlashStyle.PaintOffice2007BackgroundPath(MyGraphics, r, MyGraphicsPath,
						POffice2007Scheme, Office2007BackgroundItem.Button, ControlStates.Error,
						MyTmpBorderStyle.BorderType == BorderTypes.Rectangle);
				}
				else if (PVisualStyle == CheckBoxVisualStyles.Office2003)
				{
					PFlashStyle.PaintOffice2003Path(MyGraphics, r, MyGraphicsPath,
						POffice2003Scheme, ControlStates.HotNormal,
						MyTmpBorderStyle.BorderType == BorderTypes.Rectangle);
				}
				else
				{
					PFlashStyle.PaintPath(MyGraphics, MyGraphicsPath, r,
						MyTmpBorderStyle.BorderType == BorderTypes.Rectangle);
				}
			}
			else
			{
				// The scheme painters are used only when the background is not an image; an image
				// background goes through the plain PaintPath call.
				if (PVisualStyle == CheckBoxVisualStyles.Office2007 &&
					PBackgroundStyle.PaintType != PaintTypes.Image)
				{
					MyTmpPaintStyle.PaintOffice2007BackgroundPath(MyGraphics, r, MyGraphicsPath,
						POffice2007Scheme, Office2007BackgroundItem.Button, MyControlState,
						MyTmpBorderStyle.BorderType == BorderTypes.Rectangle);
				}
				else if (PVisualStyle == CheckBoxVisualStyles.Office2003 &&
					PBackgroundStyle.PaintType != PaintTypes.Image)
				{
					MyTmpPaintStyle.PaintOffice2003Path(MyGraphics, r, MyGraphicsPath,
						POffice2003Scheme, MyControlState,
						MyTmpBorderStyle.BorderType == BorderTypes.Rectangle);
				}
				else
				{
					MyTmpPaintStyle.PaintPath(MyGraphics, MyGraphicsPath, r,
						MyTmpBorderStyle.BorderType == BorderTypes.Rectangle);
				}
			}

			// Images are clipped to the border path only when at least one image style is set, and
			// the clip is removed again right after.
			if (!MyTmpBackgroundImageStyle.IsEmpty() || !MyTmpForegroundImageStyle.IsEmpty())
			{
				MyGraphics.SetClip(MyGraphicsPath);
			}

			MyTmpBackgroundImageStyle.Paint(MyGraphics, rText, RightToLeft, rText);
			MyTmpForegroundImageStyle.Paint(MyGraphics, rText, RightToLeft);

			if (!MyTmpBackgroundImageStyle.IsEmpty() || !MyTmpForegroundImageStyle.IsEmpty())
			{
				MyGraphics.ResetClip();
			}

			// The glyph is drawn after the background and images but before the border and text,
			// so text and border sit on top.
			DrawStandardRadioButton(MyGraphics, rect);

			if (PVisualStyle == CheckBoxVisualStyles.Office2007)
			{
				// The first scheme style paints its border along the same path used for the
				// background and hit testing; every other style paints around the rectangle.
				MyTmpBorderStyle.PaintOffice2007WithGraphicsPath(MyGraphics, MyGraphicsPath,
					POffice2007Scheme, MyControlState);
			}
			else
			{
				MyTmpBorderStyle.Paint(MyGraphics, r,
					(PVisualStyle == CheckBoxVisualStyles.Office2003),
					Office2003BorderColors.Default);
			}

			MyTmpTextStyle.Paint(MyGraphics, rText, RightToLeft);

			// The focus rectangle surrounds the text area and is drawn only when the property is
			// on and the control has focus.
			if (PDrawFocusRectangle && MySelected)
			{
				ControlPaint.DrawFocusRectangle(MyGraphics, rText);
			}
		}

		/// <summary>
		/// Draws the RadioButton by using normal WinForms-Rendering or VisualStyleRendering
		/// </summary>
		/// <param name="MyGraphics"></param>
		/// <param name="MyRectangle"></param>
		private void DrawStandardRadioButton(Graphics MyGraphics, Rectangle MyRectangle)
		{
			if (PEnableThemes && VisualStyleRenderer.IsSupported)
			{
				// Themed drawing also needs the application's visual styles to include the client
				// area; non-client-only styling falls through to ControlPaint.
				if (Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled ||
					Application.VisualStyleState == VisualStyleState.ClientAreaEnabled)
				{
					VisualStyleRenderer RadioButtonRenderer = null;
					switch (MyControlState)
					{
						// Normal and HotFocus share the normal glyph, so focus shows only through
						// state styles and the optional focus rectangle.
						case ControlStates.Normal:
						case ControlStates.HotFocus:
							if (PChecked)
							{
								RadioButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.RadioButton.CheckedNormal);
							}
							else
							{
								RadioButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.RadioButton.UncheckedNormal);
							}
							break;
						case ControlStates.Disabled:
							if (PChecked)
							{
								RadioButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.RadioButton.CheckedDisabled);
							}
							else
							{
								RadioButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.RadioButton.UncheckedDisabled);
							}
							break;
						case ControlStates.HotNormal:
							if (PChecked)
							{
								RadioButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.RadioButton.CheckedHot);
							}
							else
							{
								RadioButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.RadioButton.UncheckedHot);
							}
							break;
						case ControlStates.Pressed:
							if (PChecked)
							{
								RadioButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.RadioButton.CheckedPressed);
							}
							else
							{
								RadioButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.RadioButton.UncheckedPressed);
							}
							break;
					}

					RadioButtonRenderer.DrawBackground(MyGraphics, MyRectangle);
					// Returns here so the ControlPaint fallback below never draws over a themed
					// glyph.
					return;
				}
			}

			// Fallback flags combine: checked adds Checked, pressed adds Pushed, and disabled adds
			// Inactive at draw time, e.g. a checked, pressed button draws with Checked | Pushed.
			ButtonState MyState = ButtonState.Normal;
			if (PChecked)
			{
				MyState = ButtonState.Checked;
			}

			if (MyControlState == ControlStates.Pressed)
			{
				MyState |= ButtonState.Pushed;
			}

			if (MyControlState == ControlStates.Disabled)
			{
				ControlPaint.DrawRadioButton(MyGraphics, MyRectangle, MyState | ButtonState.Inactive);
			}
			else
			{
				ControlPaint.DrawRadioButton(MyGraphics, MyRectangle, MyState);
			}
		}

		/// <summary>
		/// Draws the ELRadioButton as a Button
		/// </summary>
		/// <param name="MyGraphics"></param>
		/// <param name="MyRefControlState"></param>
		/// <param name="MyRectangle"></param>
		private void DrawSystemStandardButton(Graphics MyGraphics, ControlStates MyRefControlState, Rectangle MyRectangle)
		{
			// Used for the Button visual style; the caller passes Pressed for a checked control,
			// so the background reflects Checked while text and image below follow the live state.
			if (PEnableThemes && VisualStyleRenderer.IsSupported &&
				(Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled ||
				Application.VisualStyleState == VisualStyleState.ClientAreaEnabled))
			{
				VisualStyleRenderer ButtonRenderer = null;
				switch (MyRefControlState)
				{
					case ControlStates.Normal:
						ButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Normal);
						break;
					case ControlStates.Disabled:
						ButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Disabled);
						break;
					case ControlStates.HotFocus:
						// HotFocus maps to the default push-button element, giving a focused
						// button the default-button look.
						ButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Default);
						break;
					case ControlStates.HotNormal:
						ButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Hot);
						break;
					case ControlStates.Pressed:
						ButtonRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Pressed);
						break;
				}

				ButtonRenderer.DrawBackground(MyGraphics, MyRectangle);
			}
			else
			{
				// The unthemed button is inset two pixels on the left and filled with the system
				// control colour before its 3D frame is drawn.
				Rectangle r = new Rectangle(MyRectangle.Left + 2, MyRectangle.Top,
					MyRectangle.Width - 2, MyRectangle.Height);

				MyGraphics.FillRectangle(SystemBrushes.Control, r);

				switch (MyRefControlState)
				{
					case ControlStates.Disabled:
						// A disabled unthemed button is drawn with the Checked flag.
						ControlPaint.DrawButton(MyGraphics, r, ButtonState.Checked);
						break;
					case ControlStates.Normal:
					case ControlStates.HotNormal:
					case ControlStates.HotFocus:
						ControlPaint.DrawButton(MyGraphics, r, ButtonState.Normal);
						break;
					case ControlStates.Pressed:
						ControlPaint.DrawButton(MyGraphics, r, ButtonState.Pushed);
						break;
				}
			}

			Rectangle r2 = MyRectangle;
			// Text and image are laid out three pixels inside each edge; a 100x20 control gives r2
			// = (3,3,94,14).
			r2.Inflate(-3, -3);

			TextStyle MyTmpTextStyle = (TextStyle)PTextStyle.Clone();
			ForegroundImageStyle MyTmpForegroundImageStyle = (ForegroundImageStyle)PForegroundImageStyle.Clone();

			// Overrides follow MyControlState rather than the passed state, so a checked button
			// under the mouse gets the pressed background with hover text and image.
			switch (MyControlState)
			{
				case ControlStates.Disabled:
					PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyTmpForegroundImageStyle);
					PStateStyles.DisabledStyle.UpdateTextStyle(MyTmpTextStyle);
					break;
				case ControlStates.HotFocus:
					PStateStyles.FocusStyle.UpdateForegroundImageStyle(MyTmpForegroundImageStyle);
					PStateStyles.FocusStyle.UpdateTextStyle(MyTmpTextStyle);
					break;
				case ControlStates.HotNormal:
					PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyTmpForegroundImageStyle);
					PStateStyles.HoverStyle.UpdateTextStyle(MyTmpTextStyle);
					break;
				case ControlStates.Pressed:
					PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyTmpForegroundImageStyle);
					PStateStyles.PressedStyle.UpdateTextStyle(MyTmpTextStyle);
					break;
				case ControlStates.Normal:
					break;
			}

			MyTmpForegroundImageStyle.Paint(MyGraphics, r2, RightToLeft);
			MyTmpTextStyle.Paint(MyGraphics, r2, RightToLeft);

			// Same focus-rectangle rule as the default style, drawn around the inset content area.
			if (PDrawFocusRectangle && MySelected)
			{
				ControlPaint.DrawFocusRectangle(MyGraphics, r2);
			}
		}

		#endregion
	}
}
