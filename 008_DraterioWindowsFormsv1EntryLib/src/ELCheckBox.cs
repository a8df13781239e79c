/*
 * A check box control built on the shared button base: it keeps a boolean Checked and a
 * three-valued CheckState in step, maps them to bindable object values, and tracks an interaction
 * state (normal, hover, pressed, focus, disabled) from mouse, focus, keyboard and enabled-change
 * events. Each handler updates MyControlState and then repaints. OnPaint either draws a push
 * button whose face reflects the check state, or runs the default drawing: it clones the base
 * styles, overlays the style for the current interaction state, lays out a glyph rectangle and a
 * text rectangle from CheckAlign, and paints background, glyph, border, image and text in that
 * order. The shape path cached by the default drawing is reused by the mouse handlers as their hit
 * test. Mouse clicks, Space, Enter and mnemonics all cycle the state Unchecked, Checked, then
 * Indeterminate (only with ThreeState), then back to Unchecked when AutoCheck is on.
 */
#region Using

using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.Drawing.Drawing2D;
using System.Drawing.Design;
using ContentAlignment = System.Drawing.ContentAlignment;
using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;
using Draterio.Windows.Forms.v1.EntryLib.Design;

#endregion

namespace Draterio.Windows.Forms.v1.EntryLib
{
    #region Designer

    // Data binding targets Value by default, so a bound field is translated through CheckedValue,
    // UncheckedValue and IndeterminateCheckedValue rather than being bound to the boolean
    // directly.
    [ToolboxItem(true), Designer(typeof(ELCheckBoxDesigner)), DefaultBindingProperty("Value"), LicenseProvider(typeof(KWF1LicenseProvider)), ToolboxBitmap(typeof(ELCheckBox), "ELCheckBox.ico")]

    #endregion
    public class ELCheckBox : ELButtonBase
    {

        #region Events

        /// <summary>
        /// Raised only when the boolean actually flips; a move between Checked and Indeterminate
        /// leaves Checked true and does not raise it.
        /// </summary>
        [Description("Occurs whenever the Checked property is changed.")]
        public event EventHandler CheckedChanged;

        /// <summary>
        /// Raised whenever the three-valued state differs from its previous value, including
        /// Checked to Indeterminate moves that leave the boolean unchanged.
        /// </summary>
        [Description("Occurs whenever the CheckState property is changed.")]
        public event EventHandler CheckStateChanged;

        #endregion

        /// <summary>
        /// Backing fields for the public properties; the P-prefixed state is read directly by the
        /// drawing and input code instead of going through the property setters.
        /// </summary>
        protected bool PAutoCheck = true;
        protected bool PThreeState;
        protected bool PChecked;
        /// <summary>
        /// Starts as the enum default, Unchecked, which agrees with PChecked starting false.
        /// </summary>
        protected CheckState PCheckState;
        protected ContentAlignment PCheckAlign = ContentAlignment.MiddleLeft;
        /// <summary>
        /// Empty, or a zero width or height, means the drawing code falls back to the 13 by 13 size
        /// in MyCheckSize.
        /// </summary>
        protected Size PCheckSize = Size.Empty;
        /// <summary>
        /// X offsets the glyph inward from the aligned left or right edge, and Y offsets it from
        /// the aligned top or bottom edge.
        /// </summary>
        protected Point PCheckIndent = Point.Empty;
        protected bool PDrawFocusRectangle;
        protected bool PEnableThemes = true;
        protected CheckBoxVisualStyles PVisualStyle = CheckBoxVisualStyles.Office2007;
        /// <summary>
        /// The cursor shown only while the pointer is over the hit area; outside it, MyOldCursor is
        /// shown instead.
        /// </summary>
        protected Cursor PCursor = Cursors.Default;
        /// <summary>
        /// The objects reported by Value for the checked, unchecked and indeterminate states; by
        /// default true, false and null.
        /// </summary>
        protected object PCheckedValue = true;
        protected object PUncheckedValue = false;
        protected object PIndeterminateCheckedValue = null;

        /// <summary>
        /// Interaction state that selects both the state style overlay and the themed glyph part;
        /// every mouse, focus, key and enabled handler rewrites it.
        /// </summary>
        private ControlStates MyControlState;
        /// <summary>
        /// Shape of the control as of the last default paint; until the first paint it is an empty
        /// path, so scheme-style hit tests fail.
        /// </summary>
        private GraphicsPath MyGraphicsPath = new GraphicsPath();
        /// <summary>
        /// Last pointer position in client coordinates; (-1, -1) marks the pointer as gone, and
        /// later handlers hit-test this stored point rather than their own event coordinates.
        /// </summary>
        private Point MyCursorPosition = new Point(-1, -1);
        /// <summary>
        /// Fallback glyph size used whenever CheckSize is empty or has a zero dimension.
        /// </summary>
        private Size MyCheckSize = new Size(13, 13);
        /// <summary>
        /// True from OnGotFocus until OnLostFocus; it decides whether the idle state is Focus or
        /// Normal and whether the focus rectangle is drawn.
        /// </summary>
        private bool MySelected = false;
        /// <summary>
        /// Cursor restored when the pointer leaves the hit area; captured on each mouse enter.
        /// </summary>
        private Cursor MyOldCursor = Cursors.Default;

        /// <summary>
        /// The license check runs only when the calling assembly differs from this one, so controls
        /// created by this library's own code skip it.
        /// </summary>
        public ELCheckBox()
        {
            if (Assembly.GetCallingAssembly() != Assembly.GetExecutingAssembly())
            {
                KWF1LicenseProvider.CheckLicense(typeof(ELCheckBox), this);
            }

            // Framework click generation is turned off so that Click is raised only from OnMouseUp
            // (filtered by OnClick) and from PerformClick.
            SetStyle(ControlStyles.StandardClick | ControlStyles.StandardDoubleClick, false);
        }

        #region Design

        /// <summary>
        /// Hides the base Cursor so the chosen cursor is remembered in PCursor; OnMouseMove then
        /// switches the real cursor between it and MyOldCursor depending on the hit test.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public new Cursor Cursor
        {
            get
            {
                return PCursor;
            }
            set
            {
                PCursor = value;
                base.Cursor = value;
            }
        }

        #endregion

        #region Get

        /// <summary>
        /// Changing this value neither changes the current state nor triggers a repaint; it only
        /// alters what Value reports and how an incoming Value is matched.
        /// </summary>
        [DefaultValue(true), Description("Indicates the value for Checked State."), Category("Behavior"), Editor(typeof(ObjectTypeUITypeEditor), typeof(UITypeEditor))]
        public object CheckedValue
        {
            get
            {
                return PCheckedValue;
            }
            set
            {
                PCheckedValue = value;
            }
        }

        [Category("Behavior"), Description("Indicates the value for Unchecked State."), DefaultValue(false), Editor(typeof(ObjectTypeUITypeEditor), typeof(UITypeEditor))]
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

        [DefaultValue(null), Description("Indicates the value for Indeterminate Checked State."), Category("Behavior"), Editor(typeof(ObjectTypeUITypeEditor), typeof(UITypeEditor))]
        public object IndeterminateCheckedValue
        {
            get
            {
                return PIndeterminateCheckedValue;
            }
            set
            {
                PIndeterminateCheckedValue = value;
            }
        }

        /// <summary>
        /// When false, clicks and keys still raise Click, but CheckState is no longer cycled.
        /// </summary>
        [DefaultValue(true), Description("Causes the check box to automatically change state when clicked."), Category("Behavior")]
        public bool AutoCheck
        {
            get
            {
                return PAutoCheck;
            }
            set
            {
                PAutoCheck = value;

                DoRefresh();
            }
        }

        /// <summary>
        /// No repaint is needed: the flag only affects future click cycling and how an unmatched
        /// Value is treated, and a current Indeterminate state is kept.
        /// </summary>
        [DefaultValue(false), Description("Controls whether or not the user can select the indeterminate state of the CheckBox."), Category("Behavior")]
        public bool ThreeState
        {
            get
            {
                return PThreeState;
            }
            set
            {
                PThreeState = value;
            }
        }

        /// <summary>
        /// During drawing the alignment is passed through RtlTranslateContent, so left and right
        /// alignments swap when the control is right-to-left.
        /// </summary>
        [DefaultValue(ContentAlignment.MiddleLeft), Description("Determines the location of the check box inside the control."), Category("Appearance")]
        public ContentAlignment CheckAlign
        {
            get
            {
                return PCheckAlign;
            }
            set
            {
                PCheckAlign = value;

                DoRefresh();
            }
        }

        /// <summary>
        /// A value with a zero width or height is stored as given but drawn as 13 by 13; for
        /// example, (20, 0) draws the default glyph.
        /// </summary>
        [Description("Determines the size of the check box inside the control to be drawn."), Category("Appearance")]
        public Size CheckSize
        {
            get
            {
                return PCheckSize;
            }
            set
            {
                PCheckSize = value;

                DoRefresh();
            }
        }

        /// <summary>
        /// The designer persists CheckSize only when it differs from the empty fallback.
        /// </summary>
        public bool ShouldSerializeCheckSize()
        {
            return !PCheckSize.Equals(Size.Empty);
        }

        /// <summary>
        /// Goes through the property so the fallback size is redrawn at once.
        /// </summary>
        public void ResetCheckSize()
        {
            CheckSize = Size.Empty;
        }

        /// <summary>
        /// Checked and CheckState setters call each other. Because PChecked is stored before
        /// CheckState is assigned, the nested CheckState setter sees the two already agreeing and
        /// does not call back. For example, setting true from Unchecked raises CheckStateChanged
        /// first and then CheckedChanged. Setting false while Indeterminate moves the state to
        /// Unchecked, and setting true while Indeterminate moves it to Checked.
        /// </summary>
        [DefaultValue(false), RefreshProperties(RefreshProperties.Repaint), Description("Indicates whether the check box is checked or unchecked."), Category("Appearance")]
        public bool Checked
        {
            get
            {
                return PChecked;
            }
            set
            {
                // Holds the previous boolean for the change test at the end; despite its name it
                // is the old value.
                bool MyNewCheckState = PChecked;

                PChecked = value;

                if (PChecked && PCheckState != CheckState.Checked)
                {
                    CheckState = CheckState.Checked;

                    DoRefresh();
                }

                if (!PChecked && PCheckState != CheckState.Unchecked)
                {
                    CheckState = CheckState.Unchecked;

                    DoRefresh();
                }

                // Comparing with the saved old value means assigning the same value twice raises
                // no event.
                if (PChecked != MyNewCheckState)
                {
                    OnCheckedChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Indeterminate leaves the boolean as it was, so Checked stays true when moving from
        /// Checked to Indeterminate. For example, setting Checked from Unchecked first sets
        /// PCheckState, then the nested Checked setter flips the boolean and raises CheckedChanged,
        /// and CheckStateChanged follows; here the order is the reverse of setting Checked.
        /// </summary>
        [DefaultValue(CheckState.Unchecked), RefreshProperties(RefreshProperties.Repaint), Description("Indicates the check state of the check box."), Category("Appearance")]
        public CheckState CheckState
        {
            get
            {
                return PCheckState;
            }
            set
            {
                CheckState MyNewCheckState = PCheckState;

                PCheckState = value;

                if (!PChecked && (PCheckState == CheckState.Checked))
                {
                    Checked = true;
                }

                if (PChecked && (PCheckState == CheckState.Unchecked))
                {
                    Checked = false;
                }

                // Runs even when the value is unchanged; only the event is guarded.
                DoRefresh();

                if (PCheckState != MyNewCheckState)
                {
                    OnCheckStateChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// A repaint is needed only when the control is already showing its focus state, because
        /// the focus rectangle depends on this flag.
        /// </summary>
        [DefaultValue(false), Description("Indicates whether a FocusRectangle should be drawn when the control has focus."), Category("Appearance")]
        public bool DrawFocusRectangle
        {
            get
            {
                return PDrawFocusRectangle;
            }
            set
            {
                PDrawFocusRectangle = value;

                if (MyControlState == ControlStates.Focus)
                {
                    DoRefresh();
                }
            }
        }


        /// <summary>
        /// Only used by the default drawing; the push-button style ignores the indent.
        /// </summary>
        [Description("Indicates the indent values for the check box to be drawn."), Category("Appearance")]
        public Point CheckIndent
        {
            get
            {
                return PCheckIndent;
            }
            set
            {
                PCheckIndent = value;

                DoRefresh();
            }
        }

        /// <summary>
        /// The designer persists the indent only when it differs from (0, 0).
        /// </summary>
        public bool ShouldSerializeCheckIndent()
        {
            return !PCheckIndent.Equals(Point.Empty);
        }

        public void ResetCheckIndent()
        {
            CheckIndent = Point.Empty;
        }

        /// <summary>
        /// When off, or when the platform cannot draw themed parts, the glyph is drawn with
        /// ControlPaint.
        /// </summary>
        [DefaultValue(true), Description("Causes the check box to be drawn themed on supported environments."), Category("Appearance")]
        public bool EnableThemes
        {
            get
            {
                return PEnableThemes;
            }
            set
            {
                PEnableThemes = value;

                DoRefresh();
            }
        }

        [DefaultValue(CheckBoxVisualStyles.Office2007), Description("Indicates the VisualStyle of the Control."), Category("Appearance")]
        public CheckBoxVisualStyles VisualStyle
        {
            get
            {
                return PVisualStyle;
            }
            set
            {
                PVisualStyle = value;

                DoRefresh();
            }
        }

        /// <summary>
        /// The getter is a direct map from CheckState; any value outside Checked and Indeterminate
        /// reports UncheckedValue.
        /// </summary>
        [DefaultValue(null), Browsable(false), Description("Represents the value of the control."), Bindable(true)]
        public object Value
        {
            get
            {
                switch (PCheckState)
                {
                    case CheckState.Checked:
                        return PCheckedValue;
                    case CheckState.Indeterminate:
                        return PIndeterminateCheckedValue;
                }
                return PUncheckedValue;
            }
            set
            {
                // Null always selects Indeterminate, even when ThreeState is false, so a bound
                // null shows the mixed glyph.
                if (value == null)
                {
                    CheckState = CheckState.Indeterminate;
                    return;
                }
                // Matching uses the incoming object's Equals, so the type must agree; for example,
                // a boxed int 1 does not equal the default CheckedValue of true and falls through
                // to the later branches. CheckedValue is tested first, so if both values are equal
                // the state becomes Checked.
                if (value.Equals(PCheckedValue))
                {
                    if (PCheckState != CheckState.Checked)
                    {
                        CheckState = CheckState.Checked;
                    }
                }
                else if (value.Equals(PUncheckedValue))
                {
                    if (PCheckState != CheckState.Unchecked)
                    {
                        CheckState = CheckState.Unchecked;
                    }
                }
                else if (PThreeState)
                {
                    if (PCheckState != CheckState.Indeterminate)
                    {
                        CheckState = CheckState.Indeterminate;
                    }
                }
                else if (PCheckState != CheckState.Unchecked)
                {
                    CheckState = CheckState.Unchecked;
                }
            }
        }

        #endregion

        #region Events

        /// <summary>
        /// Raises CheckedChanged; derived classes can override it to act before or instead of
        /// subscribers.
        /// </summary>
        protected virtual void OnCheckedChanged(EventArgs e)
        {
            if (CheckedChanged != null) CheckedChanged(this, e);
        }

        protected virtual void OnCheckStateChanged(EventArgs e)
        {
            if (CheckStateChanged != null) CheckStateChanged(this, e);
        }

        #endregion

        #region Paint

        /// <summary>
        /// The path is disposed and then set to null, and CheckPointInPath treats a null path as a
        /// miss, so late mouse events after disposal do not touch it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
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

        /// <summary>
        /// For the two scheme-based styles the hit area is the border shape from the last paint, so
        /// points in clipped rounded corners miss. Every other style, including the push-button
        /// style, tests the full client rectangle. A stored position of (-1, -1) always misses the
        /// rectangle test.
        /// </summary>
        private bool CheckPointInPath(int MyX, int MyY)
        {
            if (PVisualStyle == CheckBoxVisualStyles.Office2007 || PVisualStyle == CheckBoxVisualStyles.Office2003)
            {
                if (MyGraphicsPath != null)
                {
                    if (MyGraphicsPath.IsVisible(MyX, MyY))
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }
            else
            {
                Rectangle MyRectangle = new Rectangle(Point.Empty, Size);

                if (MyRectangle.Contains(MyX, MyY))
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);

            // Remembers the cursor the control should fall back to: the parent's cursor when there
            // is a parent, otherwise its own.
            if (Parent != null)
            {
                MyOldCursor = Parent.Cursor;
            }
            else
            {
                MyOldCursor = base.Cursor;
            }
        }

        /// <summary>
        /// The cursor is switched on every move, but the state changes only on transitions, so a
        /// repaint happens once per change and not once per pixel. Inside with no button pressed
        /// gives Hover, and inside with the left button held gives Pressed. Dragging outside with
        /// the left button held gives Hover. Idle outside gives Focus or Normal depending on
        /// MySelected.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);

            if (CheckPointInPath(e.X, e.Y))
            {
                base.Cursor = PCursor;
            }
            else
            {
                base.Cursor = MyOldCursor;
            }

            // Saved for OnMouseDown, OnMouseUp, OnClick and OnLostFocus, which hit-test this point
            // instead of their own arguments.
            MyCursorPosition = new Point(e.X, e.Y);

            if (CheckPointInPath(e.X, e.Y))
            {
                if (MyControlState != ControlStates.Hover && e.Button == MouseButtons.None)
                {
                    MyControlState = ControlStates.Hover;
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
                if (MyControlState != ControlStates.Hover && e.Button == MouseButtons.Left)
                {
                    MyControlState = ControlStates.Hover;
                    Refresh();
                }
                else if (MySelected && MyControlState != ControlStates.Focus && e.Button == MouseButtons.None)
                {
                    MyControlState = ControlStates.Focus;
                    Refresh();
                }
                else if (!MySelected && MyControlState != ControlStates.Normal && e.Button == MouseButtons.None)
                {
                    MyControlState = ControlStates.Normal;
                    Refresh();
                }
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);

            // Marks the pointer as gone so later hit tests on the stored position fail.
            MyCursorPosition = new Point(-1, -1);

            // The Disabled state is never overwritten on leave; otherwise the control falls back
            // to Focus or Normal.
            if (MySelected && MyControlState != ControlStates.Disabled)
            {
                MyControlState = ControlStates.Focus;
            }
            else if (MyControlState != ControlStates.Disabled)
            {
                MyControlState = ControlStates.Normal;
            }

            Refresh();
        }

        /// <summary>
        /// Only Normal is promoted to Focus, so a Hover or Pressed look set by the mouse survives
        /// focus arriving, for example through Select in OnMouseDown.
        /// </summary>
        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);

            MySelected = true;

            if (MyControlState == ControlStates.Normal)
            {
                MyControlState = ControlStates.Focus;
            }

            Refresh();
        }

        /// <summary>
        /// The state drops to Normal when the control is not hovered and the last pointer position
        /// is outside the hit area. A hovered control keeps Hover unless its form is no longer the
        /// active form. MySelected is cleared in every case.
        /// </summary>
        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);

            Form MyForm = FindForm();

            if (MyControlState != ControlStates.Hover && !CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
            {
                MyControlState = ControlStates.Normal;
                MySelected = false;
            }
            else if (MyForm != null && MyForm != Form.ActiveForm)
            {
                MyControlState = ControlStates.Normal;
            }

            MySelected = false;

            Refresh();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            // The hit test uses the position stored by the last mouse move, not e.Location.
            if (e.Button == MouseButtons.Left && CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
            {
                MyControlState = ControlStates.Pressed;

                Refresh();

                // Select gives focus after Pressed is set, so OnGotFocus leaves Pressed in place.
                Select();
            }

            // The base handler runs last, so MouseDown subscribers already see the pressed state.
            base.OnMouseDown(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                // Called for every left release; OnClick drops releases outside the hit area.
                // Because it runs before the state cycling below, Click handlers see the state
                // from before the click, unlike PerformClick.
                OnClick(EventArgs.Empty);
            }

            // Releasing outside the hit area shows Hover unless the control is disabled; releasing
            // inside cycles the state only when AutoCheck is on.
            if (e.Button == MouseButtons.Left && !CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y) && MyControlState != ControlStates.Disabled)
            {
                MyControlState = ControlStates.Hover;

                Refresh();
            }
            else if (e.Button == MouseButtons.Left && CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y) && PAutoCheck)
            {
                // Cycle: Unchecked becomes Checked; Checked becomes Indeterminate with ThreeState,
                // otherwise Unchecked; Indeterminate becomes Unchecked.
                if (PCheckState == CheckState.Unchecked)
                {
                    CheckState = CheckState.Checked;
                }
                else if (PCheckState == CheckState.Checked && PThreeState)
                {
                    CheckState = CheckState.Indeterminate;
                }
                else
                {
                    CheckState = CheckState.Unchecked;
                }
            }

            base.OnMouseUp(e);
        }

        /// <summary>
        /// Suppresses Click when the last known pointer position is outside the hit area.
        /// PerformClick calls base.OnClick directly, so keyboard clicks skip this filter.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            if (!CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
            {
                return;
            }

            base.OnClick(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);

            // In the push-button style, Unchecked follows the live interaction state, Checked is
            // always drawn pressed and Indeterminate is drawn as the disabled face. This branch
            // does not rebuild MyGraphicsPath.
            if (PVisualStyle == CheckBoxVisualStyles.Button)
            {
                switch (PCheckState)
                {
                    case CheckState.Unchecked:
                        DrawSystemStandardButton(e.Graphics, MyControlState, new Rectangle(0, 0, Width, Height));
                        break;
                    case CheckState.Checked:
                        DrawSystemStandardButton(e.Graphics, ControlStates.Pressed, new Rectangle(0, 0, Width, Height));
                        break;
                    case CheckState.Indeterminate:
                        DrawSystemStandardButton(e.Graphics, ControlStates.Disabled, new Rectangle(0, 0, Width, Height));
                        break;
                }
            }
            else
            {
                DrawControlDefault(e.Graphics, MyControlState);
            }
        }

        protected override void OnSystemColorsChanged(EventArgs e)
        {
            // The background bitmap is regenerated before the base class raises
            // SystemColorsChanged, so it reflects the new system colors.
            PBackgroundImageStyle.RefreshBitmap();

            base.OnSystemColorsChanged(e);
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);

            // Disabling stores Disabled, which the mouse-leave and key-up handlers leave in place
            // until the control is enabled again.
            if (!Enabled && MyControlState != ControlStates.Disabled)
            {
                MyControlState = ControlStates.Disabled;
                DoRefresh();
            }
            else if (Enabled && MyControlState == ControlStates.Disabled)
            {
                if (MySelected)
                {
                    // Reads the screen pointer position and converts it to client coordinates,
                    // because no mouse move may have arrived while the control was disabled.
                    MyCursorPosition = PointToClient(Cursor.Position);
                    FindForm();
                    bool MyFocused = (Form.ActiveForm == FindForm());

                    if (MyFocused && CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
                    {
                        MyControlState = ControlStates.Hover;
                    }
                    else
                    {
                        MyCursorPosition = new Point(-1, -1);
                        MyControlState = ControlStates.Focus;
                    }
                }
                else
                {
                    MyControlState = ControlStates.Normal;
                }

                DoRefresh();
            }
        }

        /// <summary>
        /// Space only shows the pressed look here; the state change happens on key up.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Space)
            {
                MyControlState = ControlStates.Pressed;
                Refresh();

                e.Handled = true;
            }

            base.OnKeyDown(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            // Enter toggles at once through PerformClick and is marked handled.
            if (e.KeyChar == '\r')
            {
                PerformClick();

                e.Handled = true;
            }

            base.OnKeyPress(e);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Space)
            {
                // The click runs first. The pressed look set on key down is then replaced with
                // Hover or Focus, depending on whether the pointer is over the control in the
                // active form; Disabled is left untouched.
                PerformClick();

                MyCursorPosition = PointToClient(Cursor.Position);
                FindForm();
                bool MyFocused = (Form.ActiveForm == FindForm());

                if (MyFocused && CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
                {
                    if (MyControlState != ControlStates.Disabled)
                    {
                        MyControlState = ControlStates.Hover;
                    }
                }
                else
                {
                    MyCursorPosition = new Point(-1, -1);

                    if (MyControlState != ControlStates.Disabled)
                    {
                        MyControlState = ControlStates.Focus;
                    }
                }

                DoRefresh();

                e.Handled = true;
            }

            base.OnKeyUp(e);
        }

        #endregion

        /// <summary>
        /// Does nothing while disabled. It cycles the state first and then raises Click directly
        /// through the base class, so handlers see the new state and the pointer hit test is
        /// skipped. Click is raised even when AutoCheck is false.
        /// </summary>
        public void PerformClick()
        {
            if (Enabled)
            {
                if (PAutoCheck)
                {
                    if (PCheckState == CheckState.Unchecked)
                    {
                        CheckState = CheckState.Checked;
                    }
                    else if (PCheckState == CheckState.Checked && PThreeState)
                    {
                        CheckState = CheckState.Indeterminate;
                    }
                    else
                    {
                        CheckState = CheckState.Unchecked;
                    }
                }

                base.OnClick(new EventArgs());
            }
        }

        protected override bool ProcessMnemonic(char charCode)
        {
            // Only handles the hotkey when the text style shows the underline prefix; returning
            // true consumes the key so it is not routed further.
            if (PTextStyle.ShowHotkeyPrefix && Control.IsMnemonic(charCode, Text))
            {
                PerformClick();
                return true;
            }

            return base.ProcessMnemonic(charCode);
        }

        #region Draw

        /// <summary>
        /// Works on clones so the state overlays never change the persisted base styles; the Normal
        /// state applies no overlay. The disabled overlay receives an extra true flag for the image
        /// and text styles. All clones are disposed at the end.
        /// </summary>
        private void DrawControlDefault(Graphics MyGraphics, ControlStates MyRefControlState)
        {
            PaintStyle MyPaintStyle = (PaintStyle)PBackgroundStyle.Clone();
            BorderStyle MyBorderStyle = (BorderStyle)PBorderStyle.Clone();
            TextStyle MyTextStyle = (TextStyle)PTextStyle.Clone();
            BackgroundImageStyle MyBackgroundImageStyle = (BackgroundImageStyle)PBackgroundImageStyle.Clone();
            ForegroundImageStyle MyForegroundImageStyle = (ForegroundImageStyle)PForegroundImageStyle.Clone();

            switch (MyRefControlState)
            {
                case ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateBackgroundImageStyle(MyBackgroundImageStyle);
                    PStateStyles.DisabledStyle.UpdateBorderStyle(MyBorderStyle);
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle, true);
                    PStateStyles.DisabledStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle, true);
                    break;
                case ControlStates.Focus:
                    PStateStyles.FocusStyle.UpdateBackgroundImageStyle(MyBackgroundImageStyle);
                    PStateStyles.FocusStyle.UpdateBorderStyle(MyBorderStyle);
                    PStateStyles.FocusStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.FocusStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.FocusStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Hover:
                    PStateStyles.HoverStyle.UpdateBackgroundImageStyle(MyBackgroundImageStyle);
                    PStateStyles.HoverStyle.UpdateBorderStyle(MyBorderStyle);
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateBackgroundImageStyle(MyBackgroundImageStyle);
                    PStateStyles.PressedStyle.UpdateBorderStyle(MyBorderStyle);
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(MyTextStyle);
                    break;
            }

            MyGraphicsPath.Reset();

            Rectangle MyClientRectangle = new Rectangle(0, 0, Width, Height);
            Rectangle MyInnerRectangle = MyBorderStyle.GetInnerRectangle(MyClientRectangle);
            Rectangle MyTextRectangle = Rectangle.Empty;
            Size MyCheckSize = Size.Empty;
            Rectangle MyCheckRectangle = Rectangle.Empty;

            // Falls back to the 13 by 13 default when no usable size is set; a size with either
            // dimension zero counts as unset.
            if (PCheckSize == Size.Empty || PCheckSize.Height == 0 || PCheckSize.Width == 0)
            {
                MyCheckSize = this.MyCheckSize;
            }
            else
            {
                MyCheckSize = PCheckSize;
            }

            // Worked example for MiddleLeft with an inner rectangle (1, 1, 98, 22), a 13 by 13
            // glyph and indent (2, 0). The glyph sits at x = 1 + 2 = 3 and y = (22 - 13) / 2 + 1 =
            // 5 using integer division. The text starts at 1 + 13 + 2 = 16 with width 98 - 13 - 2
            // = 83.
            switch (RtlTranslateContent(PCheckAlign))
            {
                case ContentAlignment.BottomLeft:
                    MyCheckRectangle = new Rectangle(MyInnerRectangle.Left + PCheckIndent.X, MyInnerRectangle.Bottom - MyCheckSize.Height - PCheckIndent.Y, MyCheckSize.Width, MyCheckSize.Height);
                    MyTextRectangle = new Rectangle(MyInnerRectangle.Left + MyCheckSize.Width + PCheckIndent.X, MyInnerRectangle.Top, MyInnerRectangle.Width - MyCheckSize.Width - PCheckIndent.X, MyInnerRectangle.Height);
                    break;
                case ContentAlignment.MiddleLeft:
                    MyCheckRectangle = new Rectangle(MyInnerRectangle.Left + PCheckIndent.X, (MyInnerRectangle.Height - MyCheckSize.Height) / 2 + MyInnerRectangle.Top, MyCheckSize.Width, MyCheckSize.Height);
                    MyTextRectangle = new Rectangle(MyInnerRectangle.Left + MyCheckSize.Width + PCheckIndent.X, MyInnerRectangle.Top, MyInnerRectangle.Width - MyCheckSize.Width - PCheckIndent.X, MyInnerRectangle.Height);
                    break;
                case ContentAlignment.TopLeft:
                    MyCheckRectangle = new Rectangle(MyInnerRectangle.Left + PCheckIndent.X, MyInnerRectangle.Top + PCheckIndent.Y, MyCheckSize.Width, MyCheckSize.Height);
                    MyTextRectangle = new Rectangle(MyInnerRectangle.Left + MyCheckSize.Width + PCheckIndent.X, MyInnerRectangle.Top, MyInnerRectangle.Width - MyCheckSize.Width, MyInnerRectangle.Height);
                    break;
                // For right alignments the glyph is placed X pixels in from the right edge, and
                // the text keeps the left part of the inner rectangle.
                case ContentAlignment.BottomRight:
                    MyCheckRectangle = new Rectangle(MyInnerRectangle.Right - MyCheckSize.Width - PCheckIndent.X, MyInnerRectangle.Bottom - MyCheckSize.Height - PCheckIndent.Y, MyCheckSize.Width, MyCheckSize.Height);
                    MyTextRectangle = new Rectangle(MyInnerRectangle.Left, MyInnerRectangle.Top, MyInnerRectangle.Width - MyCheckSize.Width - PCheckIndent.X, MyInnerRectangle.Height);
                    break;
                case ContentAlignment.MiddleRight:
                    // For vertically centered right and center alignments the indent is subtracted
                    // twice before halving, so a positive Y moves the glyph up by Y. For example,
                    // height 30, glyph 13 and Y of 2 give (30 - 13 - 4) / 2 = 6 instead of 8.
                    MyCheckRectangle = new Rectangle(MyInnerRectangle.Right - MyCheckSize.Width - PCheckIndent.X, (MyInnerRectangle.Height - MyCheckSize.Height - PCheckIndent.Y * 2) / 2 + MyInnerRectangle.Top, MyCheckSize.Width, MyCheckSize.Height);
                    MyTextRectangle = new Rectangle(MyInnerRectangle.Left, MyInnerRectangle.Top, MyInnerRectangle.Width - MyCheckSize.Width - PCheckIndent.X, MyInnerRectangle.Height);
                    break;
                case ContentAlignment.TopRight:
                    MyCheckRectangle = new Rectangle(MyInnerRectangle.Right - MyCheckSize.Width - PCheckIndent.X, MyInnerRectangle.Top + PCheckIndent.Y, MyCheckSize.Width, MyCheckSize.Height);
                    MyTextRectangle = new Rectangle(MyInnerRectangle.Left, MyInnerRectangle.Top, MyInnerRectangle.Width - MyCheckSize.Width - PCheckIndent.X, MyInnerRectangle.Height);
                    break;
                // For center alignments the glyph is centered with X subtracted twice, moving it
                // left by X, while the text keeps the whole inner rectangle, so the glyph overlaps
                // the text area.
                case ContentAlignment.BottomCenter:
                    MyCheckRectangle = new Rectangle((MyInnerRectangle.Width - MyCheckSize.Width - 2 * PCheckIndent.X) / 2 + MyInnerRectangle.Left, MyInnerRectangle.Bottom - MyCheckSize.Height - PCheckIndent.Y, MyCheckSize.Width, MyCheckSize.Height);
                    MyTextRectangle = MyInnerRectangle;
                    break;
                case ContentAlignment.MiddleCenter:
                    MyCheckRectangle = new Rectangle((MyInnerRectangle.Width - MyCheckSize.Width - 2 * PCheckIndent.X) / 2 + MyInnerRectangle.Left, (MyInnerRectangle.Height - MyCheckSize.Height - PCheckIndent.Y * 2) / 2 + MyInnerRectangle.Top, MyCheckSize.Width, MyCheckSize.Height);
                    MyTextRectangle = MyInnerRectangle;
                    break;
                case ContentAlignment.TopCenter:
                    MyCheckRectangle = new Rectangle((MyInnerRectangle.Width - MyCheckSize.Width - 2 * PCheckIndent.X) / 2 + MyInnerRectangle.Left, MyInnerRectangle.Top + PCheckIndent.Y, MyCheckSize.Width, MyCheckSize.Height);
                    MyTextRectangle = MyInnerRectangle;
                    break;
            }

            // This path is used for the background fill, the image clip and the border, and it
            // stays cached as the hit-test shape for the scheme-based styles.
            MyGraphicsPath = MyBorderStyle.GetGraphicsPath(MyClientRectangle);

            // While the inherited flash flag is set, the flash style paints the background in
            // place of the state-specific paint style.
            if (MyFlashState)
            {
                if (PVisualStyle == CheckBoxVisualStyles.Office2007)
                {
                    PFlashStyle.PaintOffice2007BackgroundPath(MyGraphics, MyClientRectangle, MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.ButtonScaled, ControlStates.ButtonClick, MyBorderStyle.BorderType == BorderTypes.Rounded);
                }
                else if (PVisualStyle == CheckBoxVisualStyles.Office2003)
                {
                    PFlashStyle.PaintOffice2003Path(MyGraphics, MyClientRectangle, MyGraphicsPath, POffice2003Scheme, ControlStates.Hover, MyBorderStyle.BorderType == BorderTypes.Rounded);
                }
                else
                {
                    PFlashStyle.PaintPath(MyGraphics, MyGraphicsPath, MyClientRectangle, MyBorderStyle.BorderType == BorderTypes.Rounded);
                }
            }
            else if (PVisualStyle == CheckBoxVisualStyles.Office2007 && PBackgroundStyle.PaintType != PaintTypes.Empty)
            {
                MyPaintStyle.PaintOffice2007BackgroundPath(MyGraphics, MyClientRectangle, MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.ButtonScaled, MyControlState, MyBorderStyle.BorderType == BorderTypes.Rounded);
            }
            else if (PVisualStyle == CheckBoxVisualStyles.Office2003 && PBackgroundStyle.PaintType != PaintTypes.Empty)
            {
                MyPaintStyle.PaintOffice2003Path(MyGraphics, MyClientRectangle, MyGraphicsPath, POffice2003Scheme, MyControlState, MyBorderStyle.BorderType == BorderTypes.Rounded);
            }
            else
            {
                MyPaintStyle.PaintPath(MyGraphics, MyGraphicsPath, MyClientRectangle, MyBorderStyle.BorderType == BorderTypes.Rounded);
            }

            // Clips to the border shape so images cannot spill past rounded corners; the clip is
            // removed afterwards so the glyph and border are not clipped.
            if (!MyBackgroundImageStyle.IsEmpty() || !MyForegroundImageStyle.IsEmpty())
            {
                MyGraphics.SetClip(MyGraphicsPath);
            }

            // The background image is laid out in the text rectangle, not in the full client area.
            MyBackgroundImageStyle.Paint(MyGraphics, MyTextRectangle, RightToLeft, MyTextRectangle);

            if (!MyBackgroundImageStyle.IsEmpty() || !MyForegroundImageStyle.IsEmpty())
            {
                MyGraphics.ResetClip();
            }

            // The glyph is drawn after the background and before the border, text and image.
            DrawStandardCheckBox(MyGraphics, MyCheckRectangle);

            if (PVisualStyle == CheckBoxVisualStyles.Office2007)
            {
                MyBorderStyle.PaintOffice2007WithGraphicsPath(MyGraphics, MyGraphicsPath, POffice2007Scheme, MyControlState);
            }
            else
            {
                MyBorderStyle.Paint(MyGraphics, MyClientRectangle, PVisualStyle == CheckBoxVisualStyles.Office2003, Office2003BorderColors.Default);
            }

            RelationItemsRectangles MyRelationItemsRectangles;
            // Text and foreground image are laid out together inside the text rectangle, giving
            // separate rectangles for each.
            MyRelationItemsRectangles = MyTextStyle.CalculateTextImageItemRectangle(MyGraphics, MyTextStyle.Text, MyForegroundImageStyle.RealImageSize, MyTextRectangle, RightToLeft, MyForegroundImageStyle.ImageAlign);

            MyForegroundImageStyle.Paint(MyGraphics, MyRelationItemsRectangles.ImageRectangle, RightToLeft);

            MyTextStyle.Paint(MyGraphics, MyRelationItemsRectangles.TextRectangle, RightToLeft);

            // The focus rectangle surrounds the text area only while the control holds focus.
            if (PDrawFocusRectangle && MySelected)
            {
                ControlPaint.DrawFocusRectangle(MyGraphics, MyTextRectangle);
            }

            MyPaintStyle.Dispose();
            MyBorderStyle.Dispose();
            MyTextStyle.Dispose();
            MyBackgroundImageStyle.Dispose();
            MyForegroundImageStyle.Dispose();
        }

        /// <summary>
        /// Themed drawing needs EnableThemes, platform support for visual style rendering, and
        /// visual styles enabled for the client area. It picks the part from the check state
        /// crossed with the interaction state, with Focus drawn like Normal, and returns at once.
        /// Otherwise it falls back to ControlPaint with ButtonState flags.
        /// </summary>
        private void DrawStandardCheckBox(Graphics MyGraphics, Rectangle MyRectangle)
        {
            if (PEnableThemes)
            {
                if (VisualStyleRenderer.IsSupported)
                {
                    if (Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled || Application.VisualStyleState == VisualStyleState.ClientAreaEnabled)
                    {
                        VisualStyleRenderer MyStyleRenderer = null;

                        switch (PCheckState)
                        {
                            case CheckState.Checked:
                                switch (MyControlState)
                                {
                                    case ControlStates.Normal:
                                    case ControlStates.Focus:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.CheckedNormal);
                                        break;
                                    case ControlStates.Disabled:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.CheckedDisabled);
                                        break;
                                    case ControlStates.Hover:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.CheckedHot);
                                        break;
                                    case ControlStates.Pressed:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.CheckedPressed);
                                        break;
                                }

                                break;
                            case CheckState.Indeterminate:
                                switch (MyControlState)
                                {
                                    case ControlStates.Normal:
                                    case ControlStates.Focus:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.MixedNormal);
                                        break;
                                    case ControlStates.Disabled:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.MixedDisabled);
                                        break;
                                    case ControlStates.Hover:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.MixedHot);
                                        break;
                                    case ControlStates.Pressed:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.MixedPressed);
                                        break;
                                }
                                break;
                            case CheckState.Unchecked:
                                switch (MyControlState)
                                {
                                    case ControlStates.Normal:
                                    case ControlStates.Focus:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.UncheckedNormal);
                                        break;
                                    case ControlStates.Disabled:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.UncheckedDisabled);
                                        break;
                                    case ControlStates.Hover:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.UncheckedHot);
                                        break;
                                    case ControlStates.Pressed:
                                        MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.CheckBox.UncheckedPressed);
                                        break;
                                }
                                break;
                        }

                        MyStyleRenderer.DrawBackground(MyGraphics, MyRectangle);

                        return;
                    }
                }
            }

            //Default
            ButtonState MyState = ButtonState.Normal;

            // Fallback flags, for example: Checked and pressed gives Checked | Pushed; Unchecked
            // and pressed gives Inactive; Indeterminate gives Checked, with Inactive added when
            // pressed. A disabled control also gets Inactive below.
            switch (PCheckState)
            {
                case CheckState.Unchecked:
                    if (MyControlState == ControlStates.Pressed)
                    {
                        MyState |= ButtonState.Inactive;
                    }

                    break;
                case CheckState.Checked:
                    MyState = ButtonState.Checked;

                    if (MyControlState == ControlStates.Pressed)
                    {
                        MyState |= ButtonState.Pushed;
                    }

                    break;
                case CheckState.Indeterminate:
                    if (MyControlState == ControlStates.Pressed)
                    {
                        MyState |= ButtonState.Inactive | ButtonState.Checked;
                    }
                    else
                    {
                        MyState = ButtonState.Checked;
                    }

                    break;
            }

            // The mixed glyph is drawn only for Indeterminate; both branches add Inactive for the
            // disabled state.
            if (PCheckState == CheckState.Indeterminate)
            {
                if (MyControlState == ControlStates.Disabled)
                {
                    ControlPaint.DrawMixedCheckBox(MyGraphics, MyRectangle, MyState | ButtonState.Inactive);
                }
                else
                {
                    ControlPaint.DrawMixedCheckBox(MyGraphics, MyRectangle, MyState);
                }
            }
            else
            {
                if (MyControlState == ControlStates.Disabled)
                {
                    ControlPaint.DrawCheckBox(MyGraphics, MyRectangle, MyState | ButtonState.Inactive);
                }
                else
                {
                    ControlPaint.DrawCheckBox(MyGraphics, MyRectangle, MyState);
                }
            }
        }

        /// <summary>
        /// The face is chosen from the state argument, while the text and image overlays below
        /// follow the live MyControlState. When themed, Focus maps to the default push-button part;
        /// otherwise a control-colored rectangle is filled and a ControlPaint button is drawn over
        /// it.
        /// </summary>
        private void DrawSystemStandardButton(Graphics MyGraphics, ControlStates MyRefControlState, Rectangle MyRectangle)
        {
            bool MyThemed = false;

            if (PEnableThemes)
            {
                if (VisualStyleRenderer.IsSupported)
                {
                    if (Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled || Application.VisualStyleState == VisualStyleState.ClientAreaEnabled)
                    {
                        VisualStyleRenderer MyStyleRenderer = null;

                        switch (MyRefControlState)
                        {
                            case ControlStates.Normal:
                                MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Normal);
                                break;
                            case ControlStates.Disabled:
                                MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Disabled);
                                break;
                            case ControlStates.Focus:
                                MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Default);
                                break;
                            case ControlStates.Hover:
                                MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Hot);
                                break;
                            case ControlStates.Pressed:
                                MyStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Pressed);
                                break;
                        }

                        MyStyleRenderer.DrawBackground(MyGraphics, MyRectangle);

                        MyThemed = true;
                    }
                }
            }

            if (!MyThemed)
            {
                //Default
                Rectangle MyButtonRectangle = new Rectangle(MyRectangle.Left + 2, MyRectangle.Top, MyRectangle.Width - 2, MyRectangle.Height);

                // The fill comes first so the button edges are drawn on the control color; the
                // face rectangle is inset 2 pixels on the left, so (0, 0, 100, 30) becomes (2, 0,
                // 98, 30).
                MyGraphics.FillRectangle(SystemBrushes.Control, MyButtonRectangle);

                switch (MyRefControlState)
                {
                    case ControlStates.Disabled:
                        // The disabled face, which OnPaint also uses for Indeterminate, is drawn
                        // with the Checked flag.
                        ControlPaint.DrawButton(MyGraphics, MyButtonRectangle, ButtonState.Checked);

                        break;
                    case ControlStates.Normal:
                    case ControlStates.Hover:
                    case ControlStates.Focus:
                        ControlPaint.DrawButton(MyGraphics, MyButtonRectangle, ButtonState.Normal);
                        break;
                    case ControlStates.Pressed:
                        ControlPaint.DrawButton(MyGraphics, MyButtonRectangle, ButtonState.Pushed);

                        break;
                }
            }

            Rectangle MyTextRectangle = MyRectangle;

            // Shrinks the content area by 3 pixels on each side, so a 100 by 30 button lays out
            // text in (3, 3, 94, 24).
            MyTextRectangle.Inflate(-3, -3);

            // Clones keep the state overlays from changing the base styles; both are disposed
            // after painting.
            TextStyle MyTextStyle = (TextStyle)PTextStyle.Clone();
            ForegroundImageStyle MyForegroundImageStyle = (ForegroundImageStyle)PForegroundImageStyle.Clone();

            switch (MyControlState)
            {
                case ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Focus:
                    PStateStyles.FocusStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.FocusStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Hover:
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(MyTextStyle);
                    break;
            }

            RelationItemsRectangles MyRelationItemsRectangles;
            MyRelationItemsRectangles = MyTextStyle.CalculateTextImageItemRectangle(MyGraphics, MyTextStyle.Text, MyForegroundImageStyle.RealImageSize, MyTextRectangle, RightToLeft, MyForegroundImageStyle.ImageAlign);

            MyForegroundImageStyle.Paint(MyGraphics, MyRelationItemsRectangles.ImageRectangle, RightToLeft);

            MyTextStyle.Paint(MyGraphics, MyRelationItemsRectangles.TextRectangle, RightToLeft);

            // The focus rectangle follows the inset text area whenever the control has focus and
            // the flag is on.
            if (PDrawFocusRectangle && MySelected)
            {
                ControlPaint.DrawFocusRectangle(MyGraphics, MyTextRectangle);
            }

            MyTextStyle.Dispose();
            MyForegroundImageStyle.Dispose();
        }

        #endregion
    }
}
