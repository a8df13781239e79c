/*
 * Implements a Windows Forms button that paints itself in the Custom, Office2003, Office2007,
 * System or ToolBar visual style and can carry a drop-down part that opens a context menu strip or
 * a hosted control. Mouse, focus, keyboard, enable and default-button handlers all move one shared
 * value, MyControlState, between states such as Normal, Focus, Hot, Pressed and Disabled, and then
 * repaint. OnPaint picks a drawing routine for the visual style and passes that state on, and each
 * routine applies the matching state style to cloned copies of the persistent styles. The
 * path-based styles rebuild MyGraphicsPath on every paint, and CheckPointInPath hit-tests against
 * it, so hit testing follows the shape last painted. Click is raised by the control itself from
 * mouse-up, Enter, Space, mnemonics and PerformClick, not by the standard click handling.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Diagnostics;
using System.Windows.Forms.VisualStyles;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// Button control that implements IButtonControl, so a form can use it as its AcceptButton or
    /// CancelButton. The form then reports default-button changes through NotifyDefault and
    /// triggers keyboard acceptance through PerformClick. Both of these go through the same
    /// MyControlState and MySelected fields as the mouse handlers, so every entry point ends up in
    /// the same painting logic.
    /// </summary>
    [LicenseProvider(typeof(Common.KWF1LicenseProvider))]
    [ToolboxBitmap(typeof(ELButton), "ELButton.ico")]
    [Designer(typeof(Design.ELButtonDesigner))]
    [DefaultBindingProperty("Text")]
    [ToolboxItem(true)]
    public class ELButton : ELButtonBase, IButtonControl
    {
        #region Constructors

        /// <summary>
        /// Builds an ELButton Object with Default values.
        /// </summary>
        public ELButton()
        {
            //Reflection Assembly Check
            if (Assembly.GetCallingAssembly() != typeof(ELButton).Assembly)
            {
                //To process License checking
                Common.KWF1LicenseProvider.CheckLicense(typeof(ELButton), this);
            }

            // StandardClick and StandardDoubleClick are turned off, so the base Control no longer
            // raises Click or DoubleClick from mouse input by itself. OnMouseUp calls OnClick
            // explicitly instead, which lets OnClick filter by the painted shape and split a click
            // between the main face and the drop-down part. The assembly test above it calls
            // Common.KWF1LicenseProvider.CheckLicense only when the constructor is reached from
            // code outside this library's assembly.
            SetStyle(ControlStyles.StandardClick | ControlStyles.StandardDoubleClick, false);
        }

        #endregion

        #region Properties

        #region BackColor,BackgroundImage,Font,ForeColor
        /// <summary>
        /// Never use this property!
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Color BackColor
        {
            // Reading always yields Transparent, whatever was assigned, because the assigned
            // colour is kept as PBackgroundStyle.SolidColor and not in the base property. Code
            // that needs the colour back has to read it from that paint style.
            get
            {
                //Do not use base.BackColor...The base.BackColor property is overriden and always returns transparent
                return Color.Transparent;
            }
            set
            {
                //Do not use base.BackColor...The base.BackColor property is overriden and always returns transparent
                PBackgroundStyle.SolidColor = value;
                // The colour goes into the background paint style, whose clone DrawStandardButton
                // paints along the button's path. The base BackColor stays transparent, so the
                // control's own background never fills the area around that shape, for example the
                // corners left outside a rounded border.
                base.BackColor = Color.Transparent;
            }
        }

        /// <summary>
        /// Never use this property!
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Image BackgroundImage
        {
            get
            {
                // Forwards to PBackgroundImageStyle. Only DrawStandardButton paints a background
                // image, inside the inner rectangle, so the image shows in the Custom, Office2003
                // and Office2007 styles but not in the System or ToolBar styles.
                return PBackgroundImageStyle.Image;
            }
            set
            {
                PBackgroundImageStyle.Image = value;
            }
        }

        /// <summary>
        /// Never use this property!
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Font Font
        {
            get
            {
                // Forwards to PTextStyle. Every drawing routine clones that style and passes the
                // clone through the current state style's UpdateTextStyle before measuring and
                // drawing. What appears on screen is therefore the result of that call for the
                // current state, not this value alone.
                return PTextStyle.Font;
            }
            set
            {
                PTextStyle.Font = value;
            }
        }

        /// <summary>
        /// Never use this property!
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Color ForeColor
        {
            get
            {
                // Same forwarding as Font: the colour is kept in PTextStyle and passes through the
                // state style on each paint.
                return PTextStyle.ForeColor;
            }
            set
            {
                PTextStyle.ForeColor = value;
            }
        }
        #endregion

        #region IButtonControl Members

        /// <summary>
        /// Called by the form for AcceptButton and CancelButton, and by the Enter, Space and
        /// mnemonic handlers below. Unlike a mouse click, it calls base.OnClick directly and skips
        /// this class's OnClick override. No cursor-position test and no drop-down split take
        /// place, so Click is raised even for a DropDownButton and wherever the pointer is. A
        /// disabled button does nothing at all.
        /// </summary>
        public void PerformClick()
        {
            //Only Click if the control is enabled
            if (this.Enabled)
            {
                //Close modal form with a DialogResult (if it is modal)
                Form MyForm = this.FindForm();
                if (MyForm != null)
                {
                    // Setting DialogResult on a form shown with ShowDialog closes that form after
                    // the current event handling returns. None is skipped, so a button without a
                    // result never overwrites a result that was set elsewhere.
                    if (PDialogResult != DialogResult.None)
                    {
                        MyForm.DialogResult = PDialogResult;
                    }
                }

                //Raise the Click Event
                base.OnClick(new EventArgs());
            }
        }

        /// <summary>
        /// The form calls this with true when the button becomes its default button, and with false
        /// when it stops being default. Becoming default sets MySelected and lifts only Normal to
        /// Focus; Hot or Pressed keep their look until the mouse or focus moves them. Losing
        /// default clears MySelected and turns every state except Hot into Normal, so a hovered
        /// button keeps its highlight while the pointer stays over it.
        /// </summary>
        public void NotifyDefault(bool value)
        {
            //Notify the control if it is default or not
            if (value == true)
            {
                this.MySelected = true;
                if (MyControlState == Common.ControlStates.Normal)
                {
                    MyControlState = Common.ControlStates.Focus;
                    DoRefresh();
                }
            }
            else
            {
                this.MySelected = false;
                if (MyControlState != Common.ControlStates.Hot)
                {
                    MyControlState = Common.ControlStates.Normal;
                    DoRefresh();
                }
            }
        }

        /// <summary>
        /// Get or Sets the dialog result acting when the control is clicked, works only when the button is on a modal form, if no DialogResult is required set this property to DialogResult.None.
        /// </summary>
        [DefaultValue(DialogResult.None)]
        [Description("The dialog result produced in a modal form by clicking the button")]
        [Category("Behavior")]
        public DialogResult DialogResult
        {
            set
            {
                // Only stored here. OnClick and PerformClick each copy it to the containing form
                // when it is not None.
                PDialogResult = value;
            }
            get
            {
                return PDialogResult;
            }
        }
        #endregion

        #region Cursor
        /// <summary>
        /// Gets or Sets the cursor of the control. This property overrides the base cursor property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public new Cursor Cursor
        {
            set
            {
                // PCursor keeps the cursor the caller asked for. OnMouseMove later switches
                // base.Cursor between PCursor and MyOldCursor, depending on whether the pointer is
                // over the painted shape. The getter therefore reports PCursor rather than
                // whatever cursor happens to be on screen.
                PCursor = value;
                base.Cursor = value;
            }
            get
            {
                return PCursor;
            }
        }
        #endregion

        #region DrawFocusRectangle
        /// <summary>
        /// Gets or Sets a value indicating whether the button should draw the system focus rectangle when clicked or has the focus. False if the button should paint the focus.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates whether a FocusRectangle should be drawn when the control has focus.")]
        [DefaultValue(false)]
        public bool DrawFocusRectangle
        {
            get { return PDrawFocusRectangle; }
            set
            {
                // Only a button already in the Focus state repaints at once; in other states the
                // change shows at the next paint. Each drawing routine draws the focus rectangle
                // when this flag and MySelected are both true, whatever the current state.
                PDrawFocusRectangle = value;
                if (MyControlState == Common.ControlStates.Focus)
                {
                    DoRefresh();
                }
            }
        }
        #endregion

        #region VisualStyle
        /// <summary>
        /// Gets or Sets the visual style of the control
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the Visual Style of the control.")]
        [DefaultValue(ButtonVisualStyles.Office2007)]
        public ButtonVisualStyles VisualStyle
        {
            set
            {
                // The style changes how the button is painted, through OnPaint's switch, and also
                // how it is hit-tested. Custom, Office2003 and Office2007 test against
                // MyGraphicsPath, while System and ToolBar test against the full client rectangle.
                PVisualStyle = value;
                DoRefresh();
            }
            get
            {
                return PVisualStyle;
            }
        }
        #endregion

        #region ButtonStyle
        /// <summary>
        /// Gets or Sets the button style of the control
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the Style of the control.")]
        [DefaultValue(ButtonStyles.Standard)]
        public ButtonStyles ButtonStyle
        {
            set
            {
                // With Standard the whole face is one button. DropDown keeps one clickable face,
                // reserves a strip for an arrow, and opens the drop-down after an accepted click.
                // DropDownButton splits the face, so a click in the strip only opens the drop-down
                // and raises no Click.
                PButtonStyle = value;
                DoRefresh();
            }
            get
            {
                return PButtonStyle;
            }
        }
        #endregion

        #region DropDownMenu
        /// <summary>
        /// Gets or Sets the DropDownMenu of the control
        /// </summary>
        [DefaultValue(null)]
        [Category("Behavior")]
        [Description("Indicates the DropDown menu for the DropDown and DropDownButton styles of the control.")]
        public ContextMenuStrip DropDownContextMenuStrip
        {
            get
            {
                return PDropDownContextMenuStrip;
            }
            set
            {
                // The Closed handler moves from the old strip to the new one, so a replaced strip
                // can no longer reset this button's state. Assigning the same strip again still
                // leaves exactly one subscription, because the handler is removed before it is
                // added. Null is accepted and leaves no strip attached.
                if (PDropDownContextMenuStrip != null)
                {
                    PDropDownContextMenuStrip.Closed -= new ToolStripDropDownClosedEventHandler(PDropDownContextMenuStrip_Closed);
                }

                PDropDownContextMenuStrip = value;

                if (PDropDownContextMenuStrip != null)
                {
                    PDropDownContextMenuStrip.Closed += new ToolStripDropDownClosedEventHandler(PDropDownContextMenuStrip_Closed);
                }
            }
        }
        #endregion

        #region DropDownControl, DropDownShadowType
        /// <summary>
        /// Gets or Sets the DropDownControl of the control
        /// </summary>
        [DefaultValue(null)]
        [Category("Behavior")]
        [Description("Indicates the DropDown control for the DropDown and DropDownButton styles of the control.")]
        public Control DropDownControl
        {
            get
            {
                return PDropDownControl;
            }
            set
            {
                // Stored as is. Each time it opens, ShowDropDown detaches the control from its
                // current parent and hosts it in a new Common.KDropDownContainer. When a context
                // menu strip is also set, the strip wins and this control is not shown.
                PDropDownControl = value;
            }
        }


        /// <summary>
        /// Gets or Sets the Shadow type of the DropDown
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the ShadowType for the DropDown part.")]
        [DefaultValue(Common.DropDownShadowTypes.NoShadow)]
        public Common.DropDownShadowTypes DropDownShadowType
        {
            get { return PDropDownShadowType; }
            // Read only when a drop-down control is opened, where ShowDropDown maps it onto the
            // container's own shadow enumeration. It has no effect on a context menu strip.
            set { PDropDownShadowType = value; }
        }
        #endregion

        #region DropDownArrowColor
        /// <summary>
        /// Gets or Sets the color of the DropDown part
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the Color of the DropDownArrow to be drawn.")]
        public Color DropDownArrowColor
        {
            get
            {
                return PDropDownArrowColor;
            }
            set
            {
                // DrawDropDownArrow builds a fresh one-pixel pen from this colour on every call,
                // so the repaint after the assignment is enough for the new colour to show.
                PDropDownArrowColor = value;
                DoRefresh();
            }
        }
        //
        // Summary:
        //     Indicates whether the color property should be persisted.
        public bool ShouldSerializeDropDownArrowColor()
        {
            // The designer writes the colour to code only when it differs from
            // SystemColors.ControlText, which is the field's initial value and the colour
            // ResetDropDownArrowColor restores.
            return !PDropDownArrowColor.Equals(SystemColors.ControlText);
        }
        //
        // Summary:
        //     Resets the DropDownArrow Color.
        public void ResetDropDownArrowColor()
        {
            // Goes through the property setter, so a reset also repaints the control.
            DropDownArrowColor = SystemColors.ControlText;
        }
        #endregion

        #region EnableThemes
        /// <summary>
        /// Gets or Sets a value indicating whether the we should paint the button with themes
        /// </summary>
        [Description("Causes the button to be drawn themed on supported environments.")]
        [DefaultValue(true)]
        [Category("Appearance")]
        public bool EnableThemes
        {
            get
            {
                return PEnableThemes;
            }
            set
            {
                // Read by DrawSystemButton and the three tool-bar drawing routines. Themed drawing
                // also needs VisualStyleRenderer.IsSupported and an application visual style state
                // that enables the client area; otherwise those routines fall back to
                // ControlPaint. The Custom and Office styles do not read this flag.
                PEnableThemes = value;
                DoRefresh();
            }
        }
        #endregion

        #endregion

        #region MyFunctions

        //Method used to quickly verify if the cursor is in the interactive area of the control
        private bool CheckPointInPath(int MyX, int MyY)
        {
            // For the path-based styles the test uses MyGraphicsPath as built by the latest
            // DrawStandardButton call. Before the first paint the path is still empty, so no point
            // counts as inside. After Dispose the path is null and the method returns false.
            if (PVisualStyle == ButtonVisualStyles.Custom || PVisualStyle == ButtonVisualStyles.Office2003 || PVisualStyle == ButtonVisualStyles.Office2007)
            {
                if (MyGraphicsPath == null)
                {
                    return false;
                }

                if (MyGraphicsPath.IsVisible(MyX, MyY))
                {
                    return true;
                }

                return false;
            }
            else
            {
                // The rectangle starts at 0,0, so the -1,-1 sentinel kept in MyCursorPosition is
                // always outside it. Example: a 75 by 23 button accepts X from 0 to 74 and Y from
                // 0 to 22, so X 75 already counts as outside.
                Rectangle MyRec = new Rectangle(Point.Empty, Size);
                if (MyRec.Contains(MyX, MyY))
                {
                    return true;
                }

                return false;
            }
        }
        #endregion

        #region MyVariables

        //My temporal GraphicsPath
        private GraphicsPath MyGraphicsPath = new GraphicsPath();

        //Width of the DropDown area
        private const int MyDropDownWidth = 17;

        //ButtonStyle
        protected ButtonStyles PButtonStyle = ButtonStyles.Standard;

        //Color of the DropDown part
        protected Color PDropDownArrowColor = SystemColors.ControlText;

        //Shadow Type of the DropDown part
        protected Common.DropDownShadowTypes PDropDownShadowType = Common.DropDownShadowTypes.NoShadow;

        //DropDownContextMenuStrip to show when the Dropdown button is clicked
        protected ContextMenuStrip PDropDownContextMenuStrip = null;

        //DropDownControl to show when the Dropdown button is clicked
        protected Control PDropDownControl = null;

        //Visual style of the ELButton
        protected ButtonVisualStyles PVisualStyle = ButtonVisualStyles.Office2007;

        //State of the control
        private Common.ControlStates MyControlState = Common.ControlStates.Normal;

        //Variable to see if the control is selected
        private bool MySelected = false;

        //DialogResult of the control
        protected DialogResult PDialogResult = DialogResult.None;

        //Flag to check if the Dropdown the context menu was active
        private bool MyDropDownActive = false;

        //Flag to indicate if we should draw with themes if possible
        protected bool PEnableThemes = true;

        //Cursor in use
        protected Cursor PCursor = Cursors.Default;

        //Variable to store the last cursor
        private Cursor MyOldCursor = Cursors.Default;

        //Flag to indicate if the focus rectangle should be drawn
        protected bool PDrawFocusRectangle = false;

        //Dropdown Container for the styles
        private Common.KDropDownContainer MyDropDownContainer = null;

        //Cursor Position
        private Point MyCursorPosition = new Point(-1, -1);

        //DropDownClickEvent
        [Category("Action")]
        [Description("Occurs whenever the DropDown part of the button is clicked.")]
        public event EventHandler DropDownClick;
        #endregion

        #region OverridenFunctions
        //Mouse enters the control
        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);

            //Store the cursor to restore outside the interactive area
            if (Parent != null)
            {
                // The parent's cursor is saved on entry so that OnMouseMove can show it over parts
                // of the control outside the painted shape. Without a parent, the control's
                // current cursor is saved instead.
                MyOldCursor = Parent.Cursor;
            }
            else
            {
                MyOldCursor = base.Cursor;
            }
        }

        //Mouse is moving on the control
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);

            //Check if the cursor is in the interactive area of the control
            if (CheckPointInPath(e.X, e.Y))
            {
                // Over the shape the requested cursor shows; elsewhere the saved one does. For a
                // rounded Office border, the corners therefore behave like the surface underneath.
                base.Cursor = PCursor;
            }
            else
            {
                base.Cursor = MyOldCursor;
            }

            // OnMouseDown and OnClick read this field instead of their own event coordinates.
            // OnClick, called from OnMouseUp, gets no coordinates at all. The value stays valid
            // until OnMouseLeave resets it to the -1,-1 sentinel.
            MyCursorPosition = new Point(e.X, e.Y);

            //Check if the cursor is in the interactive area of the control
            if (CheckPointInPath(e.X, e.Y) && !MyDropDownActive)
            {
                //Make it hotlight if it has no state
                if (MyControlState != Common.ControlStates.Hot && e.Button == MouseButtons.None)
                {
                    MyControlState = Common.ControlStates.Hot;
                    Refresh();
                }
                else if (e.Button == MouseButtons.Left)
                {
                    //Make it pressed
                    MyControlState = Common.ControlStates.Pressed;
                    Refresh();
                }
            }
            else if (!MyDropDownActive)
            {

                // Outside the shape with the left button held, a non-Hot state becomes Hot, so
                // dragging off a pressed button shows it unpressed. With no button held, the look
                // settles on Focus when the button is selected and on Normal otherwise, each time
                // only if it differs.
                if (MyControlState != Common.ControlStates.Hot && e.Button == MouseButtons.Left)
                {
                    MyControlState = Common.ControlStates.Hot;
                    Refresh();
                }
                else if (MySelected && MyControlState != Common.ControlStates.Focus && e.Button == MouseButtons.None)
                {
                    MyControlState = Common.ControlStates.Focus;
                    Refresh();
                }
                else if (!MySelected && MyControlState != Common.ControlStates.Normal && e.Button == MouseButtons.None)
                {
                    MyControlState = Common.ControlStates.Normal;
                    Refresh();
                }
            }
        }

        //Mouse leaves the control
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);

            // The position is reset to the sentinel so that a later click or focus test made
            // without a fresh mouse move does not use a point from the last visit.
            MyCursorPosition = new Point(-1, -1);

            // Disabled is left alone, and nothing changes while a drop-down is active. Otherwise
            // the look goes back to Focus for a selected button and to Normal for any other. The
            // repaint below happens in every case.
            if (MySelected && !MyDropDownActive && MyControlState != Common.ControlStates.Disabled)
            {
                MyControlState = Common.ControlStates.Focus;
            }
            else if (!MyDropDownActive && MyControlState != Common.ControlStates.Disabled)
            {
                MyControlState = Common.ControlStates.Normal;
            }

            this.Refresh();
        }

        //Process focus
        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);

            // MySelected is set in every case, so later mouse moves settle on Focus. Only Normal
            // is promoted to Focus, though: Hot or Pressed keep their look, for example when focus
            // arrives through Select() in OnMouseDown.
            MySelected = true;
            if (MyControlState == Common.ControlStates.Normal)
            {
                MyControlState = Common.ControlStates.Focus;
            }

            this.Refresh();
        }

        //Process losing focus
        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);

            Form MyForm = this.FindForm();

            // The look returns to Normal when the button is neither Hot nor under the last known
            // pointer position. It also returns to Normal when the hovered button's form is not
            // the active form, for instance after the application loses activation. A hovered
            // button on the still-active form keeps Hot, and MySelected is cleared whatever branch
            // ran.
            if (MyControlState != Common.ControlStates.Hot && !CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
            {
                MyControlState = Common.ControlStates.Normal;
                MySelected = false;
            }
            else if ((MyForm != null) && (MyForm != Form.ActiveForm))
            {
                MyControlState = Common.ControlStates.Normal;
            }

            MySelected = false;
            this.Refresh();
        }

        //MouseDown
        protected override void OnMouseDown(MouseEventArgs e)
        {
            //Make it active
            if (CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
            {
                // The test uses MyCursorPosition from the last OnMouseMove, not e, so a press
                // counts only where a move was reported first. Pressed is set before Select()
                // takes focus, so OnGotFocus sees a state other than Normal and leaves Pressed in
                // place.
                if (e.Button == MouseButtons.Left)
                {
                    MyControlState = Common.ControlStates.Pressed;
                    Refresh();
                    Select();
                }
            }

            base.OnMouseDown(e);
        }

        //MouseUp
        protected override void OnMouseUp(MouseEventArgs e)
        {
            // OnClick runs on every left-button mouse-up. It does its own filtering by
            // the last stored cursor position, so a release outside the painted shape raises no
            // Click and closes no dialog.
            if (e.Button == MouseButtons.Left)
            {
                OnClick(EventArgs.Empty);
            }

            //Reset button
            if (e.Button == MouseButtons.Left)
            {
               
                // A release outside the shape brings the look back to Focus unless the button is
                // disabled. A release inside leaves Pressed in place until the next move with no
                // button held turns it Hot. If the click opened a drop-down, the look stays until
                // that drop-down's close handler runs.
                if (!CheckPointInPath(e.X, e.Y))
                {
                    //Return to the focus state unless the control is disabled
                    if (MyControlState !=Common.ControlStates.Disabled)
                    {
                        MyControlState = Common.ControlStates.Focus;
                        Refresh();
                    }
                }
            }

            base.OnMouseUp(e);
        }

        //Process the KeyDown
        protected override void OnKeyDown(KeyEventArgs e)
        {
            //Space Bar
            if (e.KeyCode == Keys.Space)
            {
                // Space only shows the pressed look and marks the key as handled; the click waits
                // for OnKeyUp. Holding Space therefore keeps the button pressed without producing
                // repeated clicks.
                MyControlState = Common.ControlStates.Pressed;
                Refresh();

                e.Handled = true;
            }

            base.OnKeyDown(e);
        }

        //Processes the KeyPress
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            //Enter Key
            if (e.KeyChar == 13)
            {
                // Character 13 is the carriage return that Enter produces. Unlike Space, Enter
                // clicks on the key press itself, so each KeyPress received for it calls
                // PerformClick.
                PerformClick();
                e.Handled = true;
            }

            base.OnKeyPress(e);
        }

        //Processes the KeyUp
        protected override void OnKeyUp(KeyEventArgs e)
        {
            //SpaceBar
            if (e.KeyCode == Keys.Space)
            {
                PerformClick();

                // Keyboard input produces no mouse move, so the real pointer position is read
                // again after the click. If the button's form is the active form and the pointer
                // is over the shape, the look becomes Hot. Otherwise the stored position is reset
                // to the sentinel and the look becomes Focus. Disabled is kept in both cases, for
                // example when a Click handler disabled the button.
                MyCursorPosition = this.PointToClient(Cursor.Position);
                Form MyForm = this.FindForm();

                bool IsTopMost = Form.ActiveForm == this.FindForm();

                if ((IsTopMost) && (CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y)))
                {
                    if (MyControlState != Common.ControlStates.Disabled)
                    {
                        MyControlState = Common.ControlStates.Hot;
                    }
                }
                else
                {
                    MyCursorPosition = new Point(-1, -1);
                    if (MyControlState != Common.ControlStates.Disabled)
                    {
                        MyControlState = Common.ControlStates.Focus;
                    }
                }

                this.DoRefresh();

                e.Handled = true;
            }

            base.OnKeyUp(e);
        }

        //Dispose of any unmanaged resources
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Only the path is released here, and the field is set to null so that later calls
                // to CheckPointInPath return false instead of touching a disposed object.
                if (MyGraphicsPath != null)
                {
                    MyGraphicsPath.Dispose();
                    MyGraphicsPath = null;
                }
            }

            base.Dispose(disposing);
        }

        //Processes the click
        protected override void OnClick(EventArgs e)
        {
            //Rectangle to look for the DropDownButton
            Rectangle MyRec = new Rectangle(0, 0, Width, Height);

            //Calculate if the click is on the DropDown part
            if ((PVisualStyle == ButtonVisualStyles.Office2003) || (PVisualStyle == ButtonVisualStyles.Custom) ||
                (PVisualStyle == ButtonVisualStyles.Office2007))
            {
                // For the path-based styles the drop-down strip is measured from the border's
                // inner rectangle, exactly where DrawStandardButton places the arrow. For System
                // and ToolBar the whole client area is used.
                MyRec = PBorderStyle.GetInnerRectangle(MyRec);
            }

            bool IsOnDropDownPart;
            // Only DropDownButton splits the face; a click is first classified by the stored
            // pointer X. Example, System style, left to right, Width 100: X 83 or more (100 minus
            // 17) falls on the drop-down part, and X 82 or less goes on to the normal click path.
            if (PButtonStyle == ButtonStyles.DropDownButton)
            {
                IsOnDropDownPart = false;
                switch (PVisualStyle)
                {
                    case ButtonVisualStyles.Custom:
                    case ButtonVisualStyles.Office2003:
                    case ButtonVisualStyles.Office2007:
                        if (RightToLeft == RightToLeft.Yes)
                        {
                            if ((MyCursorPosition.X < MyRec.Left + MyDropDownWidth) && (CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y)))
                            {
                                IsOnDropDownPart = true;
                            }
                        }
                        else
                        {
                            // Example: with an inner rectangle 2,2,96,19 the right edge is 98, so
                            // X 81 or more, and inside the path, counts as the drop-down part.
                            // DrawStandardButton draws the arrow strip from 81 to 97 for the same
                            // rectangle. In right-to-left layout the zone is X below 19, matching
                            // the arrow drawn from 2 to 18.
                            if ((MyCursorPosition.X >= MyRec.Right - MyDropDownWidth) && (CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y)))
                            {
                                IsOnDropDownPart = true;
                            }
                        }
                        break;
                    case ButtonVisualStyles.System:
                        if (RightToLeft == RightToLeft.Yes)
                        {
                            // In right-to-left layout a fixed 19-pixel zone at the left is used,
                            // which matches the 19-wide drop-down rectangle OnPaint draws there
                            // for the System style.
                            if (MyCursorPosition.X < 19)
                            {
                                IsOnDropDownPart = true;
                            }
                        }
                        else
                        {
                            if (MyCursorPosition.X >= Width - MyDropDownWidth)
                            {
                                IsOnDropDownPart = true;
                            }
                        }
                        break;
                    case ButtonVisualStyles.ToolBar:
                        // Only the right edge is tested, mirroring OnPaint, which places the
                        // tool-bar drop-down part at Width minus 17 in both layout directions.
                        if (MyCursorPosition.X >= Width - MyDropDownWidth)
                        {
                            IsOnDropDownPart = true;
                        }
                        break;
                }


                if (IsOnDropDownPart)
                {
                    // A click on the drop-down part opens the drop-down and returns at once, so it
                    // neither sets the form's DialogResult nor raises Click. ShowDropDown raises
                    // DropDownClick instead.
                    ShowDropDown();
                    return;
                }
            }


            //Calculate if the click is actually on the button
            if (!CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
            {
                return;
            }

            //Close modal form with a DialogResult (if it is modal)
            Form MyForm = this.FindForm();
            if (MyForm != null)
            {
                // The form's DialogResult is set before base.OnClick runs the Click handlers, so a
                // handler can still read or replace it.
                if (PDialogResult != DialogResult.None)
                {
                    MyForm.DialogResult = PDialogResult;
                }
            }

            //Click on the DropDown part only if the PDropDownControl is set
            if ((PDropDownContextMenuStrip != null) || (PDropDownControl != null))
            {
                // For the DropDown style, any accepted click opens the drop-down when a menu strip
                // or control is set, and Click still follows. Without either of them, the button
                // acts like a Standard one apart from the reserved arrow strip.
                if (PButtonStyle == ButtonStyles.DropDown)
                {
                    ShowDropDown();
                }
            }

            base.OnClick(e);
        }
        #endregion

        #region AnimationEvents
        private void PDropDownContextMenuStrip_Closed(object sender, ToolStripDropDownClosedEventArgs e)
        {
            // The flag test means the handler acts only on closings of a drop-down this button
            // opened. Clearing the flag lets OnMouseMove and OnMouseLeave change the look again,
            // and Focus shows until the next move.
            if (MyDropDownActive)
            {
                MyDropDownActive = false;
                MyControlState = Common.ControlStates.Focus;
                this.Refresh();
            }
        }
        #endregion

        #region AnimationEvents2
        //Event fired when the DropDown control is closed
        void MyDropDownContainer_DropDownClosed(object sender, EventArgs e)
        {
            // The container lives for a single opening: its handler is removed and it is disposed
            // and dropped here. ShowDropDown creates a new one next time, so handlers never pile
            // up on a reused instance.
            MyDropDownActive = false;
            MyDropDownContainer.DropDownClosed -= new EventHandler(MyDropDownContainer_DropDownClosed);
            MyDropDownContainer.Dispose();
            MyDropDownContainer = null;
            DoRefresh();
        }
        #endregion

        #region Painting
        //Paint
        protected override void OnPaint(PaintEventArgs e)
        {
            switch (PVisualStyle)
            {
                case ButtonVisualStyles.Custom:
                case ButtonVisualStyles.Office2003:
                case ButtonVisualStyles.Office2007:
                    // When a DropDownButton is pressed, the whole face is painted in one state,
                    // then a clip limited to the main part repaints it in the other state. As a
                    // result, only the half under the live pointer looks pressed. The pointer
                    // comes from Cursor.Position, not from MyCursorPosition.
                    if ((MyControlState == Common.ControlStates.Pressed) && (PButtonStyle == ButtonStyles.DropDownButton))
                    {
                        Rectangle MyRec = PBorderStyle.GetInnerRectangle(new Rectangle(0, 0, Width, Height));
                        Rectangle MyClippingRectangle = Rectangle.Empty;
                        Point MyCursorPoint = this.PointToClient(Cursor.Position);

                        if (RightToLeft == RightToLeft.Yes)
                        {
                            if (MyCursorPoint.X < MyRec.Left + MyDropDownWidth)
                            {
                                DrawStandardButton(e.Graphics, Common.ControlStates.Pressed);
                                MyClippingRectangle = new Rectangle(MyRec.Left + MyDropDownWidth, 0, Right - MyDropDownWidth, Height);
                                e.Graphics.SetClip(MyClippingRectangle);
                                DrawStandardButton(e.Graphics, Common.ControlStates.Hot);
                                e.Graphics.ResetClip();
                            }
                            else
                            {
                                DrawStandardButton(e.Graphics, Common.ControlStates.Hot);
                                MyClippingRectangle = new Rectangle(MyRec.Left + MyDropDownWidth, 0, Right - MyDropDownWidth, Height);
                                e.Graphics.SetClip(MyClippingRectangle);
                                DrawStandardButton(e.Graphics, Common.ControlStates.Pressed);
                                e.Graphics.ResetClip();
                            }

                        }
                        else
                        {
                            // Example, left to right, inner right 98: with the pointer at X 90 the
                            // face is painted Pressed, then the clip 0,0,81,Height repaints the
                            // main part Hot, leaving only the strip pressed. With the pointer at X
                            // 40 the order is reversed, and only the main part stays pressed.
                            if (MyCursorPoint.X >= MyRec.Right - MyDropDownWidth)
                            {
                                DrawStandardButton(e.Graphics, Common.ControlStates.Pressed);
                                MyClippingRectangle = new Rectangle(0, 0, MyRec.Right - MyDropDownWidth, Height);
                                e.Graphics.SetClip(MyClippingRectangle);
                                DrawStandardButton(e.Graphics, Common.ControlStates.Hot);
                                e.Graphics.ResetClip();
                            }
                            else
                            {
                                DrawStandardButton(e.Graphics, Common.ControlStates.Hot);
                                MyClippingRectangle = new Rectangle(0, 0, MyRec.Right - MyDropDownWidth, Height);
                                e.Graphics.SetClip(MyClippingRectangle);
                                DrawStandardButton(e.Graphics, Common.ControlStates.Pressed);
                                e.Graphics.ResetClip();
                            }
                        }
                    }
                    else
                    {
                        DrawStandardButton(e.Graphics, MyControlState);
                    }
                    break;
                case ButtonVisualStyles.System:
                    if (PButtonStyle == ButtonStyles.DropDownButton)
                    {
                        // Example, Width 100, left to right: the main half is 0,0,83 and the
                        // drop-down half is 81,0,19. The two overlap at X 81 and 82, and the
                        // drop-down half is drawn second, so it covers them. In right-to-left
                        // layout the main half starts at 17 and the drop-down half spans 0 to 18.
                        Rectangle MyButtonRec = Rectangle.Empty;
                        if (RightToLeft == RightToLeft.Yes)
                        {
                            MyButtonRec = new Rectangle(MyDropDownWidth, 0, Width - MyDropDownWidth, Height);
                        }
                        else
                        {
                            MyButtonRec = new Rectangle(0, 0, Width - MyDropDownWidth, Height);
                        }

                        Rectangle MyDropDownRec = Rectangle.Empty;

                        if (RightToLeft == RightToLeft.Yes)
                        {
                            MyDropDownRec = new Rectangle(0, 0, 19, Height);
                        }
                        else
                        {
                            MyDropDownRec = new Rectangle(Width - MyDropDownWidth - 2, 0, 19, Height);
                        }


                        // While pressed, the half under the live pointer is drawn Pressed and the
                        // other Hot. The drop-down half is drawn with DrawOnlyBackground true, so
                        // it gets a button background and the arrow but no text, image or focus
                        // rectangle.
                        if (MyControlState == Common.ControlStates.Pressed)
                        {
                            Point MyCursorPoint = this.PointToClient(Cursor.Position);

                            if (RightToLeft == RightToLeft.Yes)
                            {
                                if (MyCursorPoint.X < 19)
                                {
                                    DrawSystemButton(e.Graphics, Common.ControlStates.Hot, MyButtonRec);
                                    DrawSystemButton(e.Graphics, Common.ControlStates.Pressed, MyDropDownRec, true);
                                }
                                else
                                {
                                    DrawSystemButton(e.Graphics, Common.ControlStates.Pressed, MyButtonRec);
                                    DrawSystemButton(e.Graphics, Common.ControlStates.Hot, MyDropDownRec, true);
                                }
                            }
                            else
                            {
                                if (MyCursorPoint.X >= Width - MyDropDownWidth)
                                {
                                    DrawSystemButton(e.Graphics, Common.ControlStates.Hot, MyButtonRec);
                                    DrawSystemButton(e.Graphics, Common.ControlStates.Pressed, MyDropDownRec, true);
                                }
                                else
                                {
                                    DrawSystemButton(e.Graphics, Common.ControlStates.Pressed, MyButtonRec);
                                    DrawSystemButton(e.Graphics, Common.ControlStates.Hot, MyDropDownRec, true);
                                }
                            }
                        }
                        else
                        {
                            DrawSystemButton(e.Graphics, MyControlState, MyButtonRec);
                            DrawSystemButton(e.Graphics, MyControlState, MyDropDownRec, true);
                        }
                    }
                    else
                    {
                        DrawSystemButton(e.Graphics, MyControlState, new Rectangle(0, 0, Width, Height));
                    }
                    break;
                case ButtonVisualStyles.ToolBar:
                    if (PButtonStyle == ButtonStyles.DropDownButton)
                    {
                        // Example, Width 100: the main part is 0,0,83 and the drop-down part is
                        // 83,0,17, with no overlap. The tool-bar layout here has no right-to-left
                        // variant.
                        Rectangle MyButtonRec = new Rectangle(0, 0, Width - MyDropDownWidth, Height);
                        Rectangle MyDropDownButtonRec = new Rectangle(Width - MyDropDownWidth, 0, MyDropDownWidth, Height);


                        if (MyControlState == Common.ControlStates.Pressed)
                        {
                            Point MyCursorPoint = this.PointToClient(Cursor.Position);

                            // Same split rule as the System style: the live pointer decides which
                            // part looks pressed, and the other part is drawn Hot.
                            if (MyCursorPoint.X >= Width - MyDropDownWidth)
                            {
                                DrawToolBarSplitButton(e.Graphics, Common.ControlStates.Hot, MyButtonRec);
                                DrawToolBarSplitDropDownButton(e.Graphics, Common.ControlStates.Pressed, MyDropDownButtonRec);
                            }
                            else
                            {
                                DrawToolBarSplitButton(e.Graphics, Common.ControlStates.Pressed, MyButtonRec);
                                DrawToolBarSplitDropDownButton(e.Graphics, Common.ControlStates.Hot, MyDropDownButtonRec);
                            }
                        }
                        else
                        {
                            DrawToolBarSplitButton(e.Graphics, MyControlState, MyButtonRec);
                            DrawToolBarSplitDropDownButton(e.Graphics, MyControlState, MyDropDownButtonRec);
                        }
                    }
                    else
                    {
                        DrawToolBarButton(e.Graphics, MyControlState, new Rectangle(0, 0, Width, Height));
                    }
                    break;
            }
        }

        //OverridenColors
        protected override void OnSystemColorsChanged(EventArgs e)
        {
            // Asks the background image style to refresh its bitmap before the base class handles
            // the change and raises SystemColorsChanged.
            PBackgroundImageStyle.RefreshBitmap();
            base.OnSystemColorsChanged(e);
        }

        //EnabledChangedEvent
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);

            // Disabling sets the Disabled look, and the drawing routines then apply DisabledStyle.
            // Re-enabling picks a state from MySelected and the live pointer: selected and hovered
            // on the active form gives Hot, and selected otherwise gives Focus and resets the
            // stored position to the sentinel. A button that is not selected gets Normal, even
            // when hovered, until the next mouse move.
            if ((!Enabled) && (MyControlState != Common.ControlStates.Disabled))
            {
                MyControlState = Common.ControlStates.Disabled;
                DoRefresh();
            }
            else if ((Enabled) && MyControlState == Common.ControlStates.Disabled)
            {
                if (MySelected)
                {
                    MyCursorPosition = this.PointToClient(Cursor.Position);
                    Form MyForm = this.FindForm();

                    bool IsTopMost = Form.ActiveForm == this.FindForm();

                    if ((IsTopMost) && (CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y)))
                    {
                        MyControlState = Common.ControlStates.Hot;
                    }
                    else
                    {
                        MyCursorPosition = new Point(-1, -1);
                        MyControlState = Common.ControlStates.Focus;
                    }
                }
                else
                {
                    MyControlState = Common.ControlStates.Normal;
                }

                DoRefresh();
            }
        }
        #endregion

        #region PublicFunctions
        /// <summary>
        /// Displays the DropDown menu or Control
        /// </summary>
        public void ShowDropDown()
        {
            // DropDownClick is raised first, whether or not a menu or control is set. A handler
            // can therefore assign DropDownContextMenuStrip or DropDownControl just in time and
            // have it shown by the code below.
            OnDropDownClick(EventArgs.Empty);

            if (PDropDownContextMenuStrip != null)
            {
                // The flag is set before Show, so the mouse handlers stop changing the look while
                // the menu is open. The menu is anchored at client point 0,Height, or at
                // Width,Height when RightToLeft is Yes.
                MyDropDownActive = true;
                if (RightToLeft == RightToLeft.Yes)
                {
                    PDropDownContextMenuStrip.Show(this, new Point(Width, Height));
                }
                else
                {
                    PDropDownContextMenuStrip.Show(this, new Point(0, Height));
                }
            }
            else if (PDropDownControl != null)
            {
                // The control is taken off its current parent because the container hosts it from
                // now on. A new container is created for every opening and gets the System
                // animation type.
                PDropDownControl.Parent = null;
                MyDropDownContainer = new Common.KDropDownContainer();
                MyDropDownContainer.DropDownClosed += new EventHandler(MyDropDownContainer_DropDownClosed);
                MyDropDownContainer.AnimationType = Common.DropDownAnimationType.System;

                // The property and the container use two different enumerations, so each of the
                // three listed values is mapped explicitly. A value not listed leaves the
                // container's shadow as it was created.
                switch (PDropDownShadowType)
                {
                    case Common.DropDownShadowTypes.NoShadow:
                        MyDropDownContainer.ShadowType = Common.DropDownShadowType.NoShadow;
                        break;
                    case Common.DropDownShadowTypes.ThreeDimensional:
                        MyDropDownContainer.ShadowType = Common.DropDownShadowType.ThreeDimensional;
                        break;
                    case Common.DropDownShadowTypes.Standard:
                        MyDropDownContainer.ShadowType = Common.DropDownShadowType.Standard;
                        break;
                }

                MyDropDownActive = true;
                if (RightToLeft == RightToLeft.Yes)
                {
                    // The container takes a screen point, so the bottom corner of the button is
                    // converted with PointToScreen. The number 255 is passed through unchanged.
                    MyDropDownContainer.ShowDropDown(PDropDownControl, this.PointToScreen(new Point(Width, Height)), 255);
                }
                else
                {
                    MyDropDownContainer.ShowDropDown(PDropDownControl, this.PointToScreen(new Point(0, Height)), 255);
                }

                // Focus moves into the hosted control after it is shown, so keyboard input goes to
                // it and not to the button.
                PDropDownControl.Focus();
            }
        }

        /// <summary>
        /// Closes the DropDown menu or Control
        /// </summary>
        public void CloseDropDown()
        {
            // Does nothing unless a drop-down this button opened is still marked active. Each kind
            // is closed only when it is actually visible or open, and clearing MyDropDownActive
            // and the look is left to the Closed handlers.
            if (MyDropDownActive)
            {
                if ((PDropDownContextMenuStrip != null) && (PDropDownContextMenuStrip.Visible))
                {
                    PDropDownContextMenuStrip.Close();
                }

                if ((MyDropDownContainer != null) && (MyDropDownContainer.IsOpened))
                {
                    MyDropDownContainer.CloseDropDown();
                }
            }
        }
        #endregion

        #region OverrideMnemonic
        protected override bool ProcessMnemonic(char charCode)
        {
            // Mnemonics count only when the text style shows hotkey prefixes. Control.IsMnemonic
            // matches charCode against the character after the & in Text, for example 's' for
            // "&Save". Returning true consumes the key so no other control processes it.
            if (PTextStyle.ShowHotkeyPrefix)
            {
                if (Control.IsMnemonic(charCode, this.Text))
                {
                    PerformClick();
                    return true;
                }
            }
            return base.ProcessMnemonic(charCode);
        }
        #endregion

        #region Event

        /// <summary>
        /// Raises the DropDownClick event
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnDropDownClick(EventArgs e)
        {
            // The null check skips raising the event when nothing has subscribed. Being protected
            // and virtual, the method lets derived classes add to or replace how DropDownClick is
            // raised.
            if (DropDownClick != null)
            {
                DropDownClick(this, e);
            }
        }
        #endregion

        #region StatelessFunctions
        #region DrawStandardButton
        private void DrawStandardButton(Graphics MyGraphics, Common.ControlStates MyRefControlState)
        {
            // Working on clones lets the state styles below change colours, fonts or images for
            // this one paint without altering the control's persistent styles; every clone is
            // disposed at the end. Normal has no case in the switch, so it paints the base styles
            // unchanged.
            Common.PaintStyle myBackgroundStyle = (Common.PaintStyle)PBackgroundStyle.Clone();
            Common.BorderStyle myBorderStyle = (Common.BorderStyle)PBorderStyle.Clone();
            Common.TextStyle myTextStyle = (Common.TextStyle)PTextStyle.Clone();
            Common.BackgroundImageStyle myBackgroundImageStyle = (Common.BackgroundImageStyle)PBackgroundImageStyle.Clone();
            Common.ForegroundImageStyle myForegroundImageStyle = (Common.ForegroundImageStyle)PForegroundImageStyle.Clone();

            switch (MyRefControlState)
            {
                case Common.ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateBackgroundImageStyle(myBackgroundImageStyle);
                    PStateStyles.DisabledStyle.UpdateBorderStyle(myBorderStyle);
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(myForegroundImageStyle, true);
                    PStateStyles.DisabledStyle.UpdatePaintStyle(myBackgroundStyle);
                    PStateStyles.DisabledStyle.UpdateTextStyle(myTextStyle, true);
                    break;
                case Common.ControlStates.Focus:
                    PStateStyles.FocusStyle.UpdateBackgroundImageStyle(myBackgroundImageStyle);
                    PStateStyles.FocusStyle.UpdateBorderStyle(myBorderStyle);
                    PStateStyles.FocusStyle.UpdateForegroundImageStyle(myForegroundImageStyle);
                    PStateStyles.FocusStyle.UpdatePaintStyle(myBackgroundStyle);
                    PStateStyles.FocusStyle.UpdateTextStyle(myTextStyle);
                    break;
                case Common.ControlStates.Hot:
                    PStateStyles.HoverStyle.UpdateBackgroundImageStyle(myBackgroundImageStyle);
                    PStateStyles.HoverStyle.UpdateBorderStyle(myBorderStyle);
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(myForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdatePaintStyle(myBackgroundStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(myTextStyle);
                    break;
                case Common.ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateBackgroundImageStyle(myBackgroundImageStyle);
                    PStateStyles.PressedStyle.UpdateBorderStyle(myBorderStyle);
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(myForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdatePaintStyle(myBackgroundStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(myTextStyle);
                    break;
            }

            //Create the Graphics Path
            MyGraphicsPath.Reset();
            Rectangle MyClientRectangle = new Rectangle(0, 0, Width, Height);
            Rectangle MyClientRectangle2 = myBorderStyle.GetInnerRectangle(MyClientRectangle);
            Rectangle MyInnerRectangle = Rectangle.Empty;
            // Example: if the border's inner rectangle is 2,2,96,19, a non-Standard style gives
            // 2,2,78,19 left to right and 20,2,78,19 right to left. Text, images and the focus
            // rectangle use this rectangle. The 18 pixels removed hold a one-pixel gap plus the
            // 17-pixel arrow strip placed below.
            if (PButtonStyle != ButtonStyles.Standard)
            {
                if (RightToLeft == RightToLeft.Yes)
                {
                    MyInnerRectangle = new Rectangle(MyClientRectangle2.Left + 18, MyClientRectangle2.Top, MyClientRectangle2.Width - 18, MyClientRectangle2.Height);
                }
                else
                {
                    MyInnerRectangle = new Rectangle(MyClientRectangle2.Left, MyClientRectangle2.Top, MyClientRectangle2.Width - 18, MyClientRectangle2.Height);
                }
            }
            else
            {
                MyInnerRectangle = MyClientRectangle2;
            }


            // The path is built from the full client rectangle and stored in MyGraphicsPath.
            // CheckPointInPath uses it for hit testing until the next paint, and both the
            // background and the Office2007 border are drawn along it.
            MyGraphicsPath = myBorderStyle.GetGraphicsPath(MyClientRectangle);

            //We must paint the background and the borders
            if (MyFlashState)
            {
                // While the base class's MyFlashState is set, the background comes from
                // PFlashStyle with a fixed Hot or FlashFocus state, ignoring the state passed in.
                // Otherwise the cloned background style is painted for MyRefControlState.
                if (PVisualStyle == ButtonVisualStyles.Office2003)
                {
                    PFlashStyle.PaintOffice2003Path(MyGraphics, MyClientRectangle, MyGraphicsPath, POffice2003Scheme, Common.ControlStates.Hot, myBorderStyle.BorderType == Common.BorderTypes.Rounded);
                }
                else if (PVisualStyle == ButtonVisualStyles.Office2007)
                {
                    PFlashStyle.PaintOffice2007BackgroundPath(MyGraphics, MyClientRectangle, MyGraphicsPath, POffice2007Scheme, Common.Office2007BackgroundItem.Button, Common.ControlStates.FlashFocus, myBorderStyle.BorderType == Common.BorderTypes.Rounded);
                }
                else
                {
                    PFlashStyle.PaintPath(MyGraphics, MyGraphicsPath, MyClientRectangle, myBorderStyle.BorderType == Common.BorderTypes.Rounded);
                }
            }
            else
            {
                // The Office scheme painters are used only when the background paint type is not
                // SystemDefaults. That case, and the Custom style, go through the generic
                // PaintPath. The test reads PBackgroundStyle, not the state-adjusted clone.
                if ((PVisualStyle == ButtonVisualStyles.Office2003) && (PBackgroundStyle.PaintType != Common.PaintTypes.SystemDefaults))
                {
                    myBackgroundStyle.PaintOffice2003Path(MyGraphics, MyClientRectangle, MyGraphicsPath, POffice2003Scheme, MyRefControlState, myBorderStyle.BorderType == Common.BorderTypes.Rounded);
                }
                else if ((PVisualStyle == ButtonVisualStyles.Office2007) && (PBackgroundStyle.PaintType != Common.PaintTypes.SystemDefaults))
                {
                    myBackgroundStyle.PaintOffice2007BackgroundPath(MyGraphics, MyClientRectangle, MyGraphicsPath, POffice2007Scheme, Common.Office2007BackgroundItem.Button, MyRefControlState, myBorderStyle.BorderType == Common.BorderTypes.Rounded);
                }
                else
                {
                    myBackgroundStyle.PaintPath(MyGraphics, MyGraphicsPath, MyClientRectangle, myBorderStyle.BorderType == Common.BorderTypes.Rounded);
                }
            }


            //Background image (if availabe)
            myBackgroundImageStyle.Paint(MyGraphics, MyInnerRectangle, RightToLeft, MyInnerRectangle);

            //Draws the dropdownbutton).
            switch (PButtonStyle)
            {
                case ButtonStyles.DropDown:
                    if (RightToLeft == RightToLeft.Yes)
                    {
                        DrawDropDownArrow(MyGraphics, new Rectangle(MyInnerRectangle.Left - (MyDropDownWidth + 1), MyInnerRectangle.Top, MyDropDownWidth, MyInnerRectangle.Height));
                    }
                    else
                    {
                        // Left to right, the arrow strip starts one pixel after the inner
                        // rectangle. With inner right 80 it spans 81 to 97, the same zone that
                        // OnClick treats as the drop-down part. Right to left, with inner left 20,
                        // it starts at 2.
                        DrawDropDownArrow(MyGraphics, new Rectangle(MyInnerRectangle.Right + 1, MyInnerRectangle.Top, MyDropDownWidth, MyInnerRectangle.Height));
                    }
                    break;
                case ButtonStyles.DropDownButton:
                    if (RightToLeft == RightToLeft.Yes)
                    {
                        DrawDropDownArrow(MyGraphics, new Rectangle(MyInnerRectangle.Left - (MyDropDownWidth + 1), MyInnerRectangle.Top, MyDropDownWidth, MyInnerRectangle.Height));
                    }
                    else
                    {
                        DrawDropDownArrow(MyGraphics, new Rectangle(MyInnerRectangle.Right + 1, MyInnerRectangle.Top, MyDropDownWidth, MyInnerRectangle.Height));
                    }

                    //Draw the separator
                    Pen MyPen = null;
                    // DropDownButton also gets a one-pixel separator: at the strip's left edge (X
                    // 81 in the example) left to right, or just right of it (X 19) right to left.
                    // The pen colour comes from the Office2007 scheme or from the border brush,
                    // and dashed or dotted borders give a dashed or dotted separator.
                    if (PVisualStyle == ButtonVisualStyles.Office2007)
                    {
                        MyPen = new Pen(myBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, MyControlState), 1);
                    }
                    else
                    {
                        MyPen = new Pen(myBorderStyle.GetBorderBrush(PVisualStyle == ButtonVisualStyles.Office2003, Common.Office2003BorderColors.ButtonBorder, MyClientRectangle), 1);
                    }
                    switch (myBorderStyle.BorderType)
                    {
                        case Common.BorderTypes.Dashed:
                            MyPen.DashStyle = DashStyle.Dash;
                            break;
                        case Common.BorderTypes.Dotted:
                            MyPen.DashStyle = DashStyle.Dot;
                            break;
                    }

                    if (RightToLeft == RightToLeft.Yes)
                    {
                        MyGraphics.DrawLine(MyPen, MyInnerRectangle.Left - 1, 0, MyInnerRectangle.Left - 1, MyClientRectangle.Height);
                    }
                    else
                    {
                        MyGraphics.DrawLine(MyPen, MyInnerRectangle.Right + 1, 0, MyInnerRectangle.Right + 1, MyClientRectangle.Height);
                    }

                    MyPen.Dispose();
                    break;
            }


            //No image presentation or text render goes before the border, because any image or text can exceed the bounds of the control (the text (If there's a text bigger than it) or the
            //image (Because the user can change the imagesize at any time))
            if (PVisualStyle == ButtonVisualStyles.Office2007)
            {
                // The Office2007 border is drawn along the same path as the background. The other
                // styles paint the border against the client rectangle, passing whether Office2003
                // colours apply.
                myBorderStyle.PaintOffice2007WithGraphicsPath(MyGraphics, MyGraphicsPath, POffice2007Scheme, MyRefControlState);
            }
            else
            {
                myBorderStyle.Paint(MyGraphics, MyClientRectangle, MyClientRectangle, PVisualStyle == ButtonVisualStyles.Office2003, Common.Office2003BorderColors.ButtonBorder);
            }



            // The text and foreground image are laid out against the shrunken inner rectangle,
            // using the image alignment and RightToLeft, so the arrow strip is not part of the
            // area they are given.
            Common.RelationItemsRectangles MyItemRecs = myTextStyle.CalculateTextImageItemRectangle(MyGraphics, myTextStyle.Text, myForegroundImageStyle.RealImageSize, MyInnerRectangle, RightToLeft, myForegroundImageStyle.ImageAlign);

            //Image goes above border.
            myForegroundImageStyle.Paint(MyGraphics, MyItemRecs.ImageRectangle, RightToLeft);

            //Text goes over the image
            myTextStyle.Paint(MyGraphics, MyItemRecs.TextRectangle, RightToLeft);

            //Draw the focus rectangle or if the control has focus
            if (PDrawFocusRectangle && MySelected)
            {
                // The focus rectangle depends on selection, not on the state, so a selected button
                // that is Hot or Pressed also shows it.
                ControlPaint.DrawFocusRectangle(MyGraphics, MyInnerRectangle);
            }




            //Dispose of objects
            myBackgroundStyle.Dispose();
            myBorderStyle.Dispose();
            myTextStyle.Dispose();
            myBackgroundImageStyle.Dispose();
            myForegroundImageStyle.Dispose();
        }
        #endregion

        #region DrawSystemButton
        private void DrawSystemButton(Graphics MyRefGraphics, Common.ControlStates MyRefControlState, Rectangle MyRefButtonRectangle)
        {
            // A call without the flag paints a complete button face: background, text, image and,
            // for DropDown, the arrow.
            DrawSystemButton(MyRefGraphics, MyRefControlState, MyRefButtonRectangle, false);
        }

        private void DrawSystemButton(Graphics MyRefGraphics, Common.ControlStates MyRefControlState, Rectangle MyRefButtonRectangle, bool DrawOnlyBackground)
        {
            // Only the text and foreground image styles are cloned, because the System style draws
            // its background through the theme or ControlPaint and never uses the background or
            // border styles.
            Common.TextStyle MyTextStyle = (Common.TextStyle)(PTextStyle.Clone());
            Common.ForegroundImageStyle MyForegroundImageStyle = (Common.ForegroundImageStyle)(PForegroundImageStyle.Clone());

            switch (MyRefControlState)
            {
                case Common.ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle, true);
                    PStateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle, true);
                    break;
                case Common.ControlStates.Focus:
                    PStateStyles.FocusStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.FocusStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case Common.ControlStates.Hot:
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case Common.ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(MyTextStyle);
                    break;
            }

            if (PEnableThemes && VisualStyleRenderer.IsSupported)
            {
                // Themed drawing requires the client area to be enabled in
                // Application.VisualStyleState. Focus maps to the PushButton Default element, so a
                // focused or default button looks like a system default button.
                if ((Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled) || (Application.VisualStyleState == VisualStyleState.ClientAreaEnabled))
                {
                    VisualStyleRenderer renderer = null;
                    switch (MyRefControlState)
                    {
                        case Common.ControlStates.Normal:
                            renderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Normal);
                            break;
                        case Common.ControlStates.Disabled:
                            renderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Disabled);
                            break;
                        case Common.ControlStates.Focus:
                            renderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Default);
                            break;
                        case Common.ControlStates.Hot:
                            renderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Hot);
                            break;
                        case Common.ControlStates.Pressed:
                            renderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Pressed);
                            break;
                    }

                    renderer.DrawBackground(MyRefGraphics, MyRefButtonRectangle);
                }

                else
                {
                    //Paint the client area
                    Rectangle MyClientRect = new Rectangle(MyRefButtonRectangle.Left + 2, MyRefButtonRectangle.Top, MyRefButtonRectangle.Width - 2, MyRefButtonRectangle.Height);
                    // Classic drawing moves the left edge in by 2 pixels and narrows the face by
                    // 2. In this mode Hot and Focus look the same as Normal; only Disabled and
                    // Pressed differ.
                    MyRefGraphics.FillRectangle(SystemBrushes.Control, MyClientRect);

                    //Paint the borders
                    switch (MyRefControlState)
                    {
                        case Common.ControlStates.Disabled:
                            ControlPaint.DrawButton(MyRefGraphics, MyClientRect, ButtonState.Inactive);
                            break;
                        case Common.ControlStates.Normal:
                        case Common.ControlStates.Hot:
                        case Common.ControlStates.Focus:
                            ControlPaint.DrawButton(MyRefGraphics, MyClientRect, ButtonState.Normal);
                            break;
                        case Common.ControlStates.Pressed:
                            ControlPaint.DrawButton(MyRefGraphics, MyClientRect, ButtonState.Pushed);
                            break;
                    }
                }
            }
            else
            {
                //Paint the client area
                Rectangle MyClientRect = new Rectangle(MyRefButtonRectangle.Left + 2, MyRefButtonRectangle.Top, MyRefButtonRectangle.Width - 2, MyRefButtonRectangle.Height);
                // Same classic drawing as above, reached when EnableThemes is false or the system
                // reports no visual style support.
                MyRefGraphics.FillRectangle(SystemBrushes.Control, MyClientRect);

                //Paint the borders
                switch (MyRefControlState)
                {
                    case Common.ControlStates.Disabled:
                        ControlPaint.DrawButton(MyRefGraphics, MyClientRect, ButtonState.Inactive);
                        break;
                    case Common.ControlStates.Normal:
                    case Common.ControlStates.Hot:
                    case Common.ControlStates.Focus:
                        ControlPaint.DrawButton(MyRefGraphics, MyClientRect, ButtonState.Normal);
                        break;
                    case Common.ControlStates.Pressed:
                        ControlPaint.DrawButton(MyRefGraphics, MyClientRect, ButtonState.Pushed);
                        break;
                }
            }

            Rectangle MyClientBounds = MyRefButtonRectangle;
            // Example: a main half of 0,0,83,23 shrinks to 3,3,77,17 for the content.
            MyClientBounds.Inflate(-3, -3);
            Rectangle MyInnerRectangle = Rectangle.Empty;

            if (!DrawOnlyBackground)
            {
                // Only the DropDown style narrows the content by 18 here. A DropDownButton already
                // receives a rectangle without its drop-down half from OnPaint, so its content
                // uses the full shrunken bounds.
                if ((PButtonStyle != ButtonStyles.Standard) && (PButtonStyle != ButtonStyles.DropDownButton))
                {
                    if (RightToLeft == RightToLeft.Yes)
                    {
                        MyInnerRectangle = new Rectangle(MyClientBounds.Left + 18, MyClientBounds.Top, MyClientBounds.Width - 18, MyClientBounds.Height);
                    }
                    else
                    {
                        MyInnerRectangle = new Rectangle(MyClientBounds.Left, MyClientBounds.Top, MyClientBounds.Width - 18, MyClientBounds.Height);
                    }
                }
                else
                {
                    MyInnerRectangle = MyClientBounds;
                }

                Common.RelationItemsRectangles MyItemRecs = MyTextStyle.CalculateTextImageItemRectangle(MyRefGraphics, MyTextStyle.Text, MyForegroundImageStyle.RealImageSize, MyInnerRectangle, RightToLeft, MyForegroundImageStyle.ImageAlign);

                MyForegroundImageStyle.Paint(MyRefGraphics, MyItemRecs.ImageRectangle, RightToLeft);

                MyTextStyle.Paint(MyRefGraphics, MyItemRecs.TextRectangle, RightToLeft);

                //Draw focus rectangle
                if (PDrawFocusRectangle && MySelected)
                {
                    ControlPaint.DrawFocusRectangle(MyRefGraphics, MyInnerRectangle);

                }
            }


            // The drop-down half of a DropDownButton gets only the arrow: at the left edge right
            // to left, otherwise one pixel inside the half's left edge. With the half at 81,0,19
            // the arrow rectangle is 82,0,17,Height.
            if (DrawOnlyBackground && PButtonStyle == ButtonStyles.DropDownButton)
            {
                if (RightToLeft == RightToLeft.Yes)
                {
                    DrawDropDownArrow(MyRefGraphics, new Rectangle(0, 0, MyDropDownWidth, Height));
                }
                else
                {
                    DrawDropDownArrow(MyRefGraphics, new Rectangle(MyRefButtonRectangle.Left + 1, 0, MyDropDownWidth, Height));
                }

            }
            else if (PButtonStyle == ButtonStyles.DropDown)
            {
                if (RightToLeft == RightToLeft.Yes)
                {
                    // The DropDown arrow sits beside the narrowed content, using the same
                    // placement rule as DrawStandardButton.
                    DrawDropDownArrow(MyRefGraphics, new Rectangle(MyInnerRectangle.Left - (MyDropDownWidth + 1), MyInnerRectangle.Top, MyDropDownWidth, MyInnerRectangle.Height));
                }
                else
                {
                    DrawDropDownArrow(MyRefGraphics, new Rectangle(MyInnerRectangle.Right + 1, MyInnerRectangle.Top, MyDropDownWidth, MyInnerRectangle.Height));
                }
            }

            MyTextStyle.Dispose();
            MyForegroundImageStyle.Dispose();
        }
        #endregion

        #region DrawToolBarButton
        /// <summary>
        /// Draws a single-face tool-bar button: the themed ToolBar.Button element, or in classic
        /// mode a flat Control fill that gets a raised border only when Hot and a sunken one only
        /// when Pressed. Focus maps to the Checked element.
        /// </summary>
        private void DrawToolBarButton(Graphics MyRefGraphics, Common.ControlStates MyRefControlState, Rectangle MyRefButtonRectangle)
        {
            Common.TextStyle MyTextStyle = (Common.TextStyle)(PTextStyle.Clone());
            Common.ForegroundImageStyle MyForegroundImageStyle = (Common.ForegroundImageStyle)(PForegroundImageStyle.Clone());

            switch (MyRefControlState)
            {
                case Common.ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle, true);
                    PStateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle, true);
                    break;
                case Common.ControlStates.Focus:
                    PStateStyles.FocusStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.FocusStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case Common.ControlStates.Hot:
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case Common.ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(MyTextStyle);
                    break;
            }

            if (PEnableThemes && VisualStyleRenderer.IsSupported)
            {
                if ((Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled) || (Application.VisualStyleState == VisualStyleState.ClientAreaEnabled))
                {
                    VisualStyleRenderer renderer = null;
                    switch (MyRefControlState)
                    {
                        case Common.ControlStates.Normal:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.Button.Normal);
                            break;
                        case Common.ControlStates.Disabled:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.Button.Disabled);
                            break;
                        case Common.ControlStates.Focus:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.Button.Checked);
                            break;
                        case Common.ControlStates.Hot:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.Button.Hot);
                            break;
                        case Common.ControlStates.Pressed:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.Button.Pressed);
                            break;
                    }

                    renderer.DrawBackground(MyRefGraphics, MyRefButtonRectangle);
                }
                else
                {
                    //Paint the client area
                    Rectangle MyClientRect = MyRefButtonRectangle;
                    MyRefGraphics.FillRectangle(SystemBrushes.Control, MyClientRect);

                    //Paint the borders
                    switch (MyRefControlState)
                    {
                        case Common.ControlStates.Normal:
                        case Common.ControlStates.Disabled:
                        case Common.ControlStates.Focus:
                            break;
                        case Common.ControlStates.Hot:
                            ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.RaisedInner);
                            break;
                        case Common.ControlStates.Pressed:
                            ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.SunkenOuter);
                            break;
                    }
                }
            }
            else
            {
                //Paint the client area
                Rectangle MyClientRect = MyRefButtonRectangle;
                MyRefGraphics.FillRectangle(SystemBrushes.Control, MyClientRect);

                //Paint the borders
                switch (MyRefControlState)
                {
                    case Common.ControlStates.Normal:
                    case Common.ControlStates.Disabled:
                    case Common.ControlStates.Focus:
                        break;
                    case Common.ControlStates.Hot:
                        ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.RaisedInner);
                        break;
                    case Common.ControlStates.Pressed:
                        ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.SunkenOuter);
                        break;
                }
            }

            Rectangle MyClientBounds = MyRefButtonRectangle;
            MyClientBounds.Inflate(-3, -3);
            Rectangle MyInnerRectangle = Rectangle.Empty;

            // Any non-Standard style narrows the content by 18 on the right, with no right-to-left
            // variant. Only DropDown then draws the arrow, because for DropDownButton OnPaint
            // calls the split routines instead of this one.
            if (PButtonStyle != ButtonStyles.Standard)
            {
                MyInnerRectangle = new Rectangle(MyClientBounds.Left, MyClientBounds.Top, MyClientBounds.Width - 18, MyClientBounds.Height);
            }
            else
            {
                MyInnerRectangle = MyClientBounds;
            }

            Common.RelationItemsRectangles MyItemRecs = MyTextStyle.CalculateTextImageItemRectangle(MyRefGraphics, MyTextStyle.Text, MyForegroundImageStyle.RealImageSize, MyInnerRectangle, RightToLeft, MyForegroundImageStyle.ImageAlign);

            MyForegroundImageStyle.Paint(MyRefGraphics, MyItemRecs.ImageRectangle, RightToLeft);

            MyTextStyle.Paint(MyRefGraphics, MyItemRecs.TextRectangle, RightToLeft);

            //Draw focus rectangle
            if (PDrawFocusRectangle && MySelected)
            {
                ControlPaint.DrawFocusRectangle(MyRefGraphics, MyInnerRectangle);
            }

            if (PButtonStyle == ButtonStyles.DropDown)
            {
                DrawDropDownArrow(MyRefGraphics, new Rectangle(MyInnerRectangle.Right + 1, MyInnerRectangle.Top, MyDropDownWidth, MyInnerRectangle.Height));
            }

            MyTextStyle.Dispose();
            MyForegroundImageStyle.Dispose();
        }
        #endregion

        #region DrawToolBarSplitButton
        /// <summary>
        /// Draws the main part of a tool-bar DropDownButton. The content is laid out in the part's
        /// bounds shrunk by 3 on every side, with no room kept for an arrow, because the other part
        /// carries it.
        /// </summary>
        private void DrawToolBarSplitButton(Graphics MyRefGraphics, Common.ControlStates MyRefControlState, Rectangle MyRefButtonRectangle)
        {
            Common.TextStyle MyTextStyle = (Common.TextStyle)(PTextStyle.Clone());
            Common.ForegroundImageStyle MyForegroundImageStyle = (Common.ForegroundImageStyle)(PForegroundImageStyle.Clone());

            switch (MyRefControlState)
            {
                case Common.ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle, true);
                    PStateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle, true);
                    break;
                case Common.ControlStates.Focus:
                    PStateStyles.FocusStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.FocusStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case Common.ControlStates.Hot:
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case Common.ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(MyTextStyle);
                    break;
            }

            if (PEnableThemes && VisualStyleRenderer.IsSupported)
            {
                if ((Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled) || (Application.VisualStyleState == VisualStyleState.ClientAreaEnabled))
                {
                    VisualStyleRenderer renderer = null;
                    switch (MyRefControlState)
                    {
                        case Common.ControlStates.Normal:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButton.Normal);
                            break;
                        case Common.ControlStates.Disabled:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButton.Disabled);
                            break;
                        case Common.ControlStates.Focus:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButton.Checked);
                            break;
                        case Common.ControlStates.Hot:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButton.Hot);
                            break;
                        case Common.ControlStates.Pressed:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButton.Pressed);
                            break;
                    }

                    renderer.DrawBackground(MyRefGraphics, MyRefButtonRectangle);
                }
                else
                {
                    //Paint the client area
                    Rectangle MyClientRect = MyRefButtonRectangle;
                    MyRefGraphics.FillRectangle(SystemBrushes.Control, MyClientRect);

                    //Paint the borders
                    switch (MyRefControlState)
                    {
                        case Common.ControlStates.Normal:
                        case Common.ControlStates.Disabled:
                        case Common.ControlStates.Focus:
                            break;
                        case Common.ControlStates.Hot:
                            ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.RaisedInner);
                            break;
                        case Common.ControlStates.Pressed:
                            ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.SunkenOuter);
                            break;
                    }
                }
            }
            else
            {
                //Paint the client area
                Rectangle MyClientRect = MyRefButtonRectangle;
                MyRefGraphics.FillRectangle(SystemBrushes.Control, MyClientRect);

                //Paint the borders
                switch (MyRefControlState)
                {
                    case Common.ControlStates.Normal:
                    case Common.ControlStates.Disabled:
                    case Common.ControlStates.Focus:
                        break;
                    case Common.ControlStates.Hot:
                        ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.RaisedInner);
                        break;
                    case Common.ControlStates.Pressed:
                        ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.SunkenOuter);
                        break;
                }
            }

            Rectangle MyClientBounds = MyRefButtonRectangle;
            MyClientBounds.Inflate(-3, -3);


            Common.RelationItemsRectangles MyItemRecs = MyTextStyle.CalculateTextImageItemRectangle(MyRefGraphics, MyTextStyle.Text, MyForegroundImageStyle.RealImageSize, MyClientBounds, RightToLeft, MyForegroundImageStyle.ImageAlign);

            MyForegroundImageStyle.Paint(MyRefGraphics, MyItemRecs.ImageRectangle, RightToLeft);

            MyTextStyle.Paint(MyRefGraphics, MyItemRecs.TextRectangle, RightToLeft);

            //Draw focus rectangle
            if (PDrawFocusRectangle && MySelected)
            {
                ControlPaint.DrawFocusRectangle(MyRefGraphics, MyClientBounds);
            }


            MyTextStyle.Dispose();
            MyForegroundImageStyle.Dispose();
        }
        #endregion

        #region DrawToolBarSplitDropDownButton
        /// <summary>
        /// Draws only the drop-down part of a tool-bar DropDownButton, with no text or image. The
        /// themed branch returns right after DrawBackground, so the DrawDropDownArrow call at the
        /// end runs only in the two classic branches.
        /// </summary>
        private void DrawToolBarSplitDropDownButton(Graphics MyRefGraphics, Common.ControlStates MyRefControlState, Rectangle MyRefButtonRectangle)
        {

            if (PEnableThemes && VisualStyleRenderer.IsSupported)
            {
                if ((Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled) || (Application.VisualStyleState == VisualStyleState.ClientAreaEnabled))
                {
                    VisualStyleRenderer renderer = null;
                    switch (MyRefControlState)
                    {
                        case Common.ControlStates.Normal:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButtonDropDown.Normal);
                            break;
                        case Common.ControlStates.Disabled:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButtonDropDown.Disabled);
                            break;
                        case Common.ControlStates.Focus:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButtonDropDown.Checked);
                            break;
                        case Common.ControlStates.Hot:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButtonDropDown.Hot);
                            break;
                        case Common.ControlStates.Pressed:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ToolBar.SplitButtonDropDown.Pressed);
                            break;
                    }

                    renderer.DrawBackground(MyRefGraphics, MyRefButtonRectangle);
                    return;
                }
                else
                {
                    //Paint the client area
                    Rectangle MyClientRect = MyRefButtonRectangle;
                    MyRefGraphics.FillRectangle(SystemBrushes.Control, MyClientRect);

                    //Paint the borders
                    switch (MyRefControlState)
                    {
                        case Common.ControlStates.Normal:
                        case Common.ControlStates.Disabled:
                        case Common.ControlStates.Focus:
                            break;
                        case Common.ControlStates.Hot:
                            ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.RaisedInner);
                            break;
                        case Common.ControlStates.Pressed:
                            ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.SunkenOuter);
                            break;
                    }
                }
            }
            else
            {
                //Paint the client area
                Rectangle MyClientRect = MyRefButtonRectangle;
                MyRefGraphics.FillRectangle(SystemBrushes.Control, MyClientRect);

                //Paint the borders
                switch (MyRefControlState)
                {
                    case Common.ControlStates.Normal:
                    case Common.ControlStates.Disabled:
                    case Common.ControlStates.Focus:
                        break;
                    case Common.ControlStates.Hot:
                        ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.RaisedInner);
                        break;
                    case Common.ControlStates.Pressed:
                        ControlPaint.DrawBorder3D(MyRefGraphics, MyClientRect, Border3DStyle.SunkenOuter);
                        break;
                }
            }


            DrawDropDownArrow(MyRefGraphics, MyRefButtonRectangle);
        }
        #endregion

        #region DrawDropDownArrow
        //Draws the expand arrow
        private void DrawDropDownArrow(Graphics MyGraphics, Rectangle MyRectangle)
        {
            int MyMiddleDropDownButton = 0;
            int MyLineY = 0;

            // The top-left corner of the arrow is computed differently for path-based and for
            // other styles and per layout direction. Example, width 17 and height 23 at 0,0:
            // Office left to right gives X 8 and Y 10, Office right to left X 5, other styles X 6
            // left to right and 7 right to left, with Y 10 in each case.
            if (PVisualStyle == ButtonVisualStyles.Office2003 || PVisualStyle == ButtonVisualStyles.Custom || PVisualStyle == ButtonVisualStyles.Office2007)
            {
                if (RightToLeft == RightToLeft.Yes)
                {
                    MyMiddleDropDownButton = (MyRectangle.Width - 7) / 2 + MyRectangle.Left;
                    MyLineY = (MyRectangle.Height / 2) + MyRectangle.Top - 1;
                }
                else
                {
                    MyMiddleDropDownButton = MyRectangle.Width / 2 + MyRectangle.Left;
                    MyLineY = (MyRectangle.Height / 2) + MyRectangle.Top - 1;
                }
            }
            else
            {
                if (RightToLeft == RightToLeft.Yes)
                {
                    MyMiddleDropDownButton = ((MyRectangle.Width - 3) / 2) + MyRectangle.Left;
                    MyLineY = ((MyRectangle.Height - 3) / 2) + MyRectangle.Top;
                }
                else
                {
                    MyMiddleDropDownButton = ((MyRectangle.Width - 5) / 2) + MyRectangle.Left;
                    MyLineY = ((MyRectangle.Height - 3) / 2) + MyRectangle.Top;
                }
            }

            Pen MyPen = new Pen(PDropDownArrowColor, 1);

            // Three one-pixel lines form a downward triangle five pixels wide and three high: X to
            // X+4 on the first row, X+1 to X+3 on the second, and X+2 down to the third. Example:
            // a corner at 89,10 gives 89 to 93 at Y 10, 90 to 92 at Y 11, and the tip at 91,12.
            MyGraphics.DrawLine(MyPen, MyMiddleDropDownButton, MyLineY, MyMiddleDropDownButton + 4, MyLineY);
            MyGraphics.DrawLine(MyPen, MyMiddleDropDownButton + 1, MyLineY + 1, MyMiddleDropDownButton + 3, MyLineY + 1);
            MyGraphics.DrawLine(MyPen, MyMiddleDropDownButton + 2, MyLineY + 1, MyMiddleDropDownButton + 2, MyLineY + 2);
            MyPen.Dispose();
        }
        #endregion
        #endregion
    }
}
