/*
 * Draws a composite input control with a caption area, an optional sign image and an embedded
 * borderless text box, laid out and painted by this base class on each paint. OnPaint works out
 * the edit box, sign image and caption rectangles from the caption alignment, the right-to-left
 * setting and the font height. DrawCaption and DrawEditBox then paint them using clones of the
 * style objects adjusted for the current ControlStates value, and DrawEditBox also moves and sizes
 * the text box. Mouse, focus and enabled events update that shared state and repaint, with a short
 * hover timer bridging moves between the control and its text box. Flash starts one Windows Forms
 * timer per part that toggles flags read while painting, and AutoSize recomputes the height from
 * the font when the size changes or DoRefresh runs.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Timers;
using System.Runtime.InteropServices;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Abstract base for captioned edit controls that owns the inner text box and all caption
    /// painting. Subclasses shape the layout by overriding OnCalculateTextBoxHeight,
    /// OnUpdateDistanceRectangle, OnPositionTextBox and GetCurrentCursor, and they can set
    /// MyDropDownActive to mute the mouse handlers.
    /// </summary>
    [ToolboxItem(false)]
    public abstract class KCaptionControlBase : KControlBase, IRegionPath, IFlash
    {
        #region Entre Messages

        private const int ECM_FIRST = 0x1500; // Edit control messages
        /// <summary>
        /// ECM_FIRST + 1, so the message number sent by the HintText setter to show grey cue text
        /// in the empty inner edit box.
        /// </summary>
        private const int EM_SETCUEBANNER = ECM_FIRST + 1; // Set the cue banner with the lParm = LPCWSTR

        /// <summary>
        /// With CharSet.Unicode the string lParam is marshalled as a pointer to a UTF-16 buffer,
        /// which is the form the cue banner message takes. The HintText setter is the only caller
        /// in this class.
        /// </summary>
        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        public static extern IntPtr SendMessage(
        IntPtr hWnd,
        int Msg,
        IntPtr wParam,
        string lParam);

        #endregion

        #region Events

        /// <summary>
        /// Raised from OnClick when the pointer is inside both the control's outline path and
        /// MySignImageRectangle. The sign image check runs first, so it wins over the caption.
        /// </summary>
        [Description("Occurs whenever the SignImage part of the control is clicked."), Category("Action")]
        public event EventHandler SignImageClick;

        /// <summary>
        /// Raised from OnClick when the pointer is inside the outline path and
        /// MyVisibleCaptionRectangle but not in the sign image rectangle.
        /// </summary>
        [Description("Occurs whenever the Caption part of the control is clicked."), Category("Action")]
        public event EventHandler CaptionClick;

        #endregion

        /// <summary>
        /// Embedded editor that holds the actual text. Its key, text and focus events are forwarded
        /// to this control, and DrawEditBox sets its size and location on each edit box paint.
        /// </summary>
        internal KInnerTextBox MyTextBox;

        /// <summary>
        /// Vertical padding added to the font height to get the edit box height. With a 13 pixel
        /// font the edit box is 13 + 8 = 21 pixels tall.
        /// </summary>
        private const int MyTextEditBoxHeight = 8;
        private const int MyBorderSizeDifference = 2;

        /// <summary>
        /// The caption and edit box style objects get a back reference to this control in the
        /// constructor and in their property setters. This lets changes made inside the styles
        /// reach the control.
        /// </summary>
        protected CaptionStyle PCaptionStyle = new CaptionStyle();
        protected EditBoxStyle PEditBoxStyle = new EditBoxStyle();
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;

        /// <summary>
        /// Defaults to true, so the constructor's Size assignment already goes through
        /// CalculateControlSize by way of OnSizeChanged.
        /// </summary>
        protected bool PAutoSize = true;
        protected bool PTabStop = true;

        /// <summary>
        /// Re-entrancy guard for CalculateControlSize. Setting Size inside it raises OnSizeChanged,
        /// which would call it again.
        /// </summary>
        private bool CalculatingSize = false;
        /// <summary>
        /// Set by the mouse-enter handlers of the control and of the text box, and cleared by
        /// MouseLeave and by the hover timer. It tells the timer whether the pointer landed back on
        /// the control or its text box.
        /// </summary>
        private bool MouseEntered = false;

        /// <summary>
        /// Inner distance rectangle handed to the border style's GetInnerRectangle and
        /// GetGraphicsPath calls. It is filled from OnUpdateDistanceRectangle on each paint.
        /// </summary>
        protected Rectangle MyDistanceRectangle = Rectangle.Empty;
        /// <summary>
        /// Area of the edit box, rebuilt on each paint. CheckPointInEditBoxPath treats an empty
        /// value as "no edit box".
        /// </summary>
        protected Rectangle MyEditBoxRectangle = Rectangle.Empty;
        /// <summary>
        /// Reset to empty at the start of each paint and only set when a sign image is configured.
        /// OnClick and the caption layout test it.
        /// </summary>
        protected Rectangle MySignImageRectangle = Rectangle.Empty;
        /// <summary>
        /// Caption area left after the edit box and sign image are carved out. Text and foreground
        /// image are painted into it, and OnClick tests clicks against it.
        /// </summary>
        protected Rectangle MyVisibleCaptionRectangle = Rectangle.Empty;

        /// <summary>
        /// True from the text box's Enter until its Leave. Mouse and enable handlers use it to
        /// decide between the Focus and Default states.
        /// </summary>
        protected bool MySelected;
        /// <summary>
        /// Only read in this class. While true, OnMouseMove, OnMouseEnter and OnMouseLeave return
        /// before touching state.
        /// </summary>
        protected bool MyDropDownActive;

        /// <summary>
        /// On/off flags toggled by the flash timers and read by DrawCaption and DrawEditBox to swap
        /// in the flash colours.
        /// </summary>
        protected bool MyCaptionFlashState;
        protected bool MyEditBoxFlashState;

        /// <summary>
        /// Back colour DrawEditBox chose on its last run after state overrides, kept for readers
        /// outside these methods.
        /// </summary>
        protected Color MyLastEditBoxColor = Color.Empty;

        /// <summary>
        /// Kept so the getter can return the hint. The cue text itself lives in the native edit box
        /// after SendMessage.
        /// </summary>
        protected string PHintText = string.Empty;

        #region GraphicsPaths

        /// <summary>
        /// Outline of the whole control, rebuilt by DrawCaption. It backs CheckPointInPath, the
        /// click test and RegionPath.
        /// </summary>
        private GraphicsPath MyGraphicsPath = new GraphicsPath();
        /// <summary>
        /// Outline of the edit box, rebuilt by DrawEditBox, filled with the edit box colour and
        /// used for EditBox hover mode.
        /// </summary>
        private GraphicsPath MyInnerGraphicsPath = new GraphicsPath();

        #endregion

        #region Control Cursor

        /// <summary>
        /// Cursor restored when the pointer moves off the outline path. OnMouseEnter captures it
        /// from the parent.
        /// </summary>
        private Cursor MyOldCursor = Cursors.Default;

        #endregion

        #region Hover Timer

        /// <summary>
        /// Short one-shot timer started by OnMouseLeave while hovering. Its handler decides after
        /// 25 ms whether the pointer really left.
        /// </summary>
        private System.Timers.Timer MyHoverTimer = new System.Timers.Timer();

        /// <summary>
        /// Standard hovers over the whole outline path, while EditBox hovers only inside the edit
        /// box path. See OnMouseMove.
        /// </summary>
        protected CaptionableControlHoverModes PHoverMode;

        #endregion

        #region Flash Items

        /// <summary>
        /// Flashes currently running, at most one per FlashParts value, because Flash refuses a
        /// part that is already listed.
        /// </summary>
        private List<FlashItem> MyFlashItems = new List<FlashItem>();

        #endregion

        #region ControlStates
        /// <summary>
        /// Single visual state driving which StateStyles override DrawCaption, DrawEditBox and
        /// UpdateTextBox apply.
        /// </summary>
        internal ControlStates MyControlState;

        #endregion

        /// <summary>
        /// Creates the text box with AutoSize off and no border, so its height can be set freely
        /// and the control draws the frame. It also wires the events that relay the text box's
        /// input to this control.
        /// </summary>
        private void InitializeComponent()
        {
            this.MyTextBox = new Draterio.Windows.Forms.v1.Common.KInnerTextBox();
            this.SuspendLayout();
            // 
            // MyTextBox
            // 
            this.MyTextBox.AutoSize = false;
            this.MyTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.MyTextBox.Location = new System.Drawing.Point(17, 17);
            this.MyTextBox.Name = "MyTextBox";
            this.MyTextBox.Size = new System.Drawing.Size(0, 13);
            this.MyTextBox.TabIndex = 0;
            this.MyTextBox.Text = "";
            this.MyTextBox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.MyTextBox_KeyDown);
            this.MyTextBox.Leave += new System.EventHandler(this.MyTextBox_Leave);
            this.MyTextBox.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.MyTextBox_KeyPress);
            this.MyTextBox.KeyUp += new System.Windows.Forms.KeyEventHandler(this.MyTextBox_KeyUp);
            this.MyTextBox.PreviewKeyDown += new System.Windows.Forms.PreviewKeyDownEventHandler(this.MyTextBox_PreviewKeyDown);
            this.MyTextBox.MouseEnter += new System.EventHandler(this.MyTextBox_MouseEnter);
            this.MyTextBox.MouseLeave += new System.EventHandler(this.MyTextBox_MouseLeave);
            this.MyTextBox.TextChanged += new System.EventHandler(this.MyTextBox_TextChanged);
            this.MyTextBox.Enter += new System.EventHandler(this.MyTextBox_Enter);
            // 
            // KCaptionControlBase
            // 
            this.Controls.Add(this.MyTextBox);
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Sets a 180 by 20 default size, links both style objects to this control and the text
        /// box, and pushes edit box style into the text box. It also sets up double-buffered user
        /// painting and the 25 ms hover timer.
        /// </summary>
        public KCaptionControlBase()
            : base()
        {
            this.InitializeComponent();
            // This runs before the styles get their parent. Because AutoSize is on, OnSizeChanged
            // may immediately replace the 20 pixel height with the computed one.
            this.Size = new Size(180, 20);
            this.PCaptionStyle.Parent = this;
            this.PEditBoxStyle.Parent = this;
            this.PEditBoxStyle.RefTextBox = this.MyTextBox;
            this.PEditBoxStyle.MyParent = this;
            this.PEditBoxStyle.UpdateTextBox();
            // The outer control is never a tab stop itself. It stays Selectable so it can receive
            // focus and hand it to the text box in OnGotFocus.
            base.TabStop = false;
            this.SetStyle(ControlStyles.Selectable, true);
            // Off because OnSizeChanged already invalidates after recalculating the size.
            this.SetStyle(ControlStyles.ResizeRedraw, false);
            this.SetStyle(ControlStyles.DoubleBuffer, true);
            this.SetStyle(ControlStyles.UserPaint, true);
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            // Default caption flash fill. It is the same colour DrawEditBox uses for edit box
            // flashing under the Office styles.
            this.PCaptionStyle.FlashStyle.SolidColor = Color.FromArgb(253, 240, 191);
            this.PCaptionStyle.FlashStyle.PaintType = PaintTypes.Solid;

            this.MyHoverTimer.Interval = 25;
            // With this SynchronizingObject, System.Timers.Timer raises Elapsed through the
            // control's Invoke, so the handler can touch state and repaint on the UI thread.
            this.MyHoverTimer.SynchronizingObject = this;
            this.MyHoverTimer.Elapsed += new ElapsedEventHandler(MyHoverTimer_Elapsed);
        }

        /// <summary>
        /// Releases the hover timer, the text box and both outline paths when disposing, then lets
        /// the base class clean up.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Dispose Hover Timer //
                if (this.MyHoverTimer != null)
                {
                    // Stopped first so a pending Elapsed is not raised into a control that is
                    // being torn down.
                    if (this.MyHoverTimer.Enabled)
                        this.MyHoverTimer.Stop();
                    this.MyHoverTimer.Dispose();
                }

                // Dispose TextBox //
                if (this.MyTextBox != null)
                    this.MyTextBox.Dispose();

                // Dispose GraphicsPath //
                if (this.MyGraphicsPath != null)
                {
                    this.MyGraphicsPath.Dispose();
                    this.MyGraphicsPath = null;
                }

                // Dispose EditBoxGraphicsPath //
                if (this.MyInnerGraphicsPath != null)
                    this.MyInnerGraphicsPath.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Recomputes the size when AutoSize is on, then invalidates without children. Nothing
        /// happens while the base reports Initializing, so setters during setup do not trigger
        /// layout.
        /// </summary>
        public override void DoRefresh()
        {
            if (!this.Initializing)
            {
                if (this.PAutoSize)
                    this.CalculateControlSize();
                this.Invalidate(false);
            }
        }

        /// <summary>
        /// Outline of the control for callers that need its shape. The getter returns a copy the
        /// caller owns and must dispose.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GraphicsPath RegionPath
        {
            get
            {
                // An empty path means DrawCaption has not run yet, so a paint is forced on a
                // temporary Graphics to build it. The path is only filled by DrawCaption, which
                // OnPaint calls only while the caption is visible.
                if (this.MyGraphicsPath.PointCount == 0)
                {
                    Graphics MyGraphics =  this.CreateGraphics();
                    this.OnPaint(new PaintEventArgs(MyGraphics, this.DisplayRectangle));
                    MyGraphics.Dispose();
                }
                // Cloned so callers cannot alter or dispose the path that hit testing relies on.
                return (GraphicsPath)this.MyGraphicsPath.Clone();
            }
        }

        #region Flash
        /// <summary>
        /// Starts flashing one part: flashAmount sets the number of on phases and flashSpeed sets
        /// the milliseconds per tick. A call for a part that is already flashing returns with no
        /// effect.
        /// </summary>
        public void Flash(int flashAmount, int flashSpeed, FlashParts flashPart)
        {
            // The lock guards only this scan. Additions and removals happen on the UI thread in
            // this method and in the tick handler.
            lock (MyFlashItems)
            {
                // Ignore any active flash parts //
                foreach (FlashItem MyItem in MyFlashItems)
                {
                    if (MyItem.FlashPart == flashPart)
                        return;
                }
            }

            // Create flash properties //
            FlashItem MyFlashItem = new FlashItem();
            MyFlashItem.FlashAmount = flashAmount;
            MyFlashItem.FlashPart = flashPart;

            // Initialize flash timer //
            System.Windows.Forms.Timer MyFlashTimer = new System.Windows.Forms.Timer();
            // The FlashItem travels in the timer's Tag, so one shared Tick handler can serve any
            // number of concurrent flashes.
            MyFlashTimer.Tag = MyFlashItem;
            MyFlashTimer.Interval = flashSpeed;
            MyFlashTimer.Tick += new EventHandler(MyFlashTimer_Tick);
            // Registered before Start so a second call for the same part is refused while this one
            // runs.
            MyFlashItems.Add(MyFlashItem);
            MyFlashTimer.Start();
        }

        /// <summary>
        /// Convenience overloads use 5 flashes at 150 ms, and FlashParts.Default, which the tick
        /// handler treats as the caption.
        /// </summary>
        public void Flash(FlashParts flashPart)
        {
            this.Flash(5, 150, flashPart);
        }

        public void Flash(int flashAmount, int flashSpeed)
        {
            this.Flash(flashAmount, flashSpeed, FlashParts.Default);
        }

        public void Flash()
        {
            this.Flash(5, 150, FlashParts.Default);
        }

        /// <summary>
        /// Each tick toggles the item's FlashState and counts a flash on each off-to-on change.
        /// Starting from state false and counter 0 with amount 5, ticks 1 to 8 alternate on and off
        /// (counter 1 to 4), and tick 9 reaches counter 5 and ends the flash. So at 150 ms this
        /// gives four visible flashes over about 1.35 s.
        /// </summary>
        private void MyFlashTimer_Tick(object sender, EventArgs e)
        {
            // Retrieve the timer //
            System.Windows.Forms.Timer FlashTimer = (System.Windows.Forms.Timer)sender;
            
            // Stop the timer //
            FlashTimer.Stop();

            // Retrieve the FlashItem from the timers tag property //
            FlashItem MyItem = (FlashItem)FlashTimer.Tag;

            // Update Flash State Counter //
            if (!MyItem.FlashState)
            {
                // The counter rises only on the off-to-on transition, so FlashAmount counts on
                // phases, not ticks.
                MyItem.FlashState = true;
                MyItem.FlashCounter++;
            }
            else
                MyItem.FlashState = false;

            // Check if Flash Amount is validated //
            if (MyItem.FlashCounter < MyItem.FlashAmount)
            {
                // Update values bases on FlashPart //
                switch (MyItem.FlashPart)
                {
                    // Default and Caption both drive the caption flag, and EditBox drives the edit
                    // box flag. Any other part value changes nothing but still keeps ticking until
                    // the count is reached.
                    case FlashParts.Default:
                    case FlashParts.Caption:
                        MyCaptionFlashState = MyItem.FlashState;
                        this.DoRefresh();
                        break;
                    case FlashParts.EditBox:
                        MyEditBoxFlashState = MyItem.FlashState;
                        this.DoRefresh();
                        break;
                }

                // Start the timer again //
                FlashTimer.Start();
            }
            else
            {
                // Reset all info //
                MyCaptionFlashState = false;
                // Both flags are cleared here whichever part finished, then the item is removed so
                // the part can flash again.
                MyEditBoxFlashState = false;
                MyFlashItems.Remove(MyItem);
                // The handler is detached and the timer disposed because nothing else keeps a
                // reference to this per-flash timer.
                FlashTimer.Tick -= new EventHandler(MyFlashTimer_Tick);
                FlashTimer.Dispose();
            }
        }
        #endregion

        #region Properties

        // Background Image
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override ImageLayout BackgroundImageLayout
        {
            get
            {
                return base.BackgroundImageLayout;
            }
            set
            {
                base.BackgroundImageLayout = value;
                // Maps the WinForms layout to the caption's own image SizeMode. Zoom is treated as
                // Stretch, Center also centres the image, and None keeps the image unscaled.
                switch (value)
                {
                    case ImageLayout.Center:
                        this.PCaptionStyle.BackgroundImageStyle.SizeMode = SizeMode.Normal;
                        this.PCaptionStyle.BackgroundImageStyle.ImageAlign = ContentAlignment.MiddleCenter;
                        break;
                    case ImageLayout.None:
                        this.PCaptionStyle.BackgroundImageStyle.SizeMode = SizeMode.Normal;
                        break;
                    case ImageLayout.Stretch:
                    case ImageLayout.Zoom:
                        this.PCaptionStyle.BackgroundImageStyle.SizeMode = SizeMode.Stretch;
                        break;
                    case ImageLayout.Tile:
                        this.PCaptionStyle.BackgroundImageStyle.SizeMode = SizeMode.Tile;
                        break;
                }
            }
        }

        // Control Cursor //
        [Browsable(false)]
        public override Cursor Cursor
        {
            get
            {
                return base.Cursor;
            }
            set
            {
                base.Cursor = value;
            }
        }

        // BackColor
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Color BackColor
        {
            // Always reports Transparent, because the painted caption and edit box provide all
            // visible colour.
            get
            {
                return Color.Transparent;
            }
            set
            {
                // A colour assigned here goes to the edit box style, and the real control back
                // colour is forced to Transparent.
                this.PEditBoxStyle.BackColor = value;
                base.BackColor = Color.Transparent;
            }
        }

        // BackgroundImage
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Image BackgroundImage
        {
            get
            {
                // Redirects to the caption's background image style, which DrawCaption paints
                // clipped to the outline path.
                return this.PCaptionStyle.BackgroundImageStyle.Image;
            }
            set
            {
                this.PCaptionStyle.BackgroundImageStyle.Image = value;
            }
        }

        // Font
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Font Font
        {
            get
            {
                // Font and ForeColor belong to the edit box style. UpdateTextBox copies them into
                // the text box, and OnCalculateTextBoxHeight reads the font height for sizing.
                return this.PEditBoxStyle.Font;
            }
            set
            {
                this.PEditBoxStyle.Font = value;
            }
        }

        // ForeColor
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Color ForeColor
        {
            get
            {
                // Read and written through the edit box style, so the text box's colour follows it
                // on the next UpdateTextBox.
                return this.PEditBoxStyle.ForeColor;
            }
            set
            {
                this.PEditBoxStyle.ForeColor = value;
            }
        }

        // Size
        public new Size Size
        {
            // Hides the base Size only to pass it through. Setting it still raises OnSizeChanged
            // and its AutoSize recalculation.
            get
            {
                return base.Size;
            }
            set
            {
                base.Size = value;
            }
        }

        // HintText
        [Description("Indicates the HintText which will be shown when the text is empty."), Category("Appearance"), DefaultValue(""), Localizable(true)]
        public string HintText
        {
            get { return this.PHintText; }
            set
            {
                this.PHintText = value;
                // Sends the cue banner only when the OS version is 5.1 or later. Version 5.0 gives
                // Major 5 and Minor 0, failing both tests. Reading Handle forces the text box's
                // native window to exist.
                if (Environment.OSVersion.Version.Major > 5 || Environment.OSVersion.Version.Major >= 5 && Environment.OSVersion.Version.Minor > 0)
                    SendMessage(this.MyTextBox.Handle, EM_SETCUEBANNER, IntPtr.Zero, this.PHintText);
            }
        }

        // CaptionText
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Category("Appearance"), Description("Indicates the Text of the Caption part."), Localizable(true)]
        public string CaptionText
        {
            // Stored in the caption's text style, which DrawCaption clones and paints into
            // MyVisibleCaptionRectangle.
            get { return this.PCaptionStyle.TextStyle.Text; }
            set
            {
                this.PCaptionStyle.TextStyle.Text = value;
            }
        }

        //CaptionStyle
        [Description("Indicates the CaptionStyle of the Control."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Category("Appearance")]
        public CaptionStyle CaptionStyle
        {
            get
            {
                return this.PCaptionStyle;
            }
            set
            {
                // The new style gets this control as parent so its own changes can reach the
                // control. A null value throws on that assignment.
                this.PCaptionStyle = value;
                this.PCaptionStyle.Parent = this;
                this.DoRefresh();
            }
        }

        /// <summary>
        /// Follows the designer's ShouldSerialize convention, so the caption style is written to
        /// code only when it differs from its defaults.
        /// </summary>
        public bool ShouldSerializeCaptionStyle()
        {
            return !this.PCaptionStyle.IsDefault;
        }

        //EditBoxStyle
        [Description("Indicates the EditBoxStyle of the Control."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Category("Appearance")]
        public EditBoxStyle EditBoxStyle
        {
            get
            {
                return this.PEditBoxStyle;
            }
            set
            {
                // Rewires the new style to this control and to the text box exactly as the
                // constructor does. Without that the text box would keep the old style's font and
                // colours.
                this.PEditBoxStyle = value;
                this.PEditBoxStyle.Parent = this;
                this.PEditBoxStyle.RefTextBox = this.MyTextBox;
                this.PEditBoxStyle.MyParent = this;
                this.PEditBoxStyle.UpdateTextBox();
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeEditBoxStyle()
        {
            return !this.PEditBoxStyle.IsDefault;
        }


        //AutoSize
        [Description("Enables automatic resizing of the control."), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), DefaultValue(true)]
        [Browsable(true), Category("Behavior")]
        public bool AutoSize
        {
            get
            {
                return this.PAutoSize;
            }
            set
            {
                // Turning AutoSize on recalculates at once, while turning it off keeps the current
                // size.
                this.PAutoSize = value;
                if (this.PAutoSize)
                    this.CalculateControlSize();
            }
        }

        //TabStop
        public bool TabStop
        {
            get
            {
                return this.PTabStop;
            }
            set
            {
                // The value applies to the inner text box, while the outer control's own TabStop
                // is kept false, so tabbing lands directly in the editor.
                this.PTabStop = value;
                this.MyTextBox.TabStop = this.PTabStop;
                base.TabStop = false;
            }
        }

        // VisualStyle
        [DefaultValue(ControlVisualStyles.Office2007), Category("Appearance")]
        [Description("Indicates the VisualStyle of the Control.")]
        public ControlVisualStyles VisualStyle
        {
            get
            {
                return this.PVisualStyle;
            }
            set
            {
                // Selects the Office 2007, Office 2003 or plain painting branches used in
                // DrawCaption and DrawEditBox.
                this.PVisualStyle = value;
                this.DoRefresh();
            }
        }

        // EditBoxSelectionStart
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Description("Gets or Sets the starting point of text selected in the EditBox.")]
        public int SelectionStart
        {
            get
            {
                // The selection properties pass straight through to the inner text box.
                return this.MyTextBox.SelectionStart;
            }
            set
            {
                this.MyTextBox.SelectionStart = value;
            }
        }

        // EditBoxSelectionLength
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Description("Gets or Sets the length of text selected in the EditBox.")]
        public int SelectionLength
        {
            get
            {
                return this.MyTextBox.SelectionLength;
            }
            set
            {
                this.MyTextBox.SelectionLength = value;
            }
        }

        // EditBoxSelectionText
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Description("Gets or Sets a value indicating the text selected in the EditBox.")]
        public string SelectionText
        {
            get
            {
                return this.MyTextBox.SelectedText;
            }
            set
            {
                this.MyTextBox.SelectedText = value;
            }
        }

        // HoverMode
        [Description("Indicates how the Hover effect will be applied to the control."), Category("Appearance"), DefaultValue(CaptionableControlHoverModes.Standard)]
        public CaptionableControlHoverModes HoverMode
        {
            get
            {
                return this.PHoverMode;
            }
            set
            {
                // Changing the mode repaints so the next mouse move is judged by the new hit area.
                this.PHoverMode = value;
                this.DoRefresh();
            }
        }
        #endregion

        #region Hover Timer
        /// <summary>
        /// This runs on the UI thread, because the timer's SynchronizingObject is this control.
        /// </summary>
        void MyHoverTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            // Stop the timer //
            this.MyHoverTimer.Stop();

            // Check if the mouse never entered //
            if (!this.MouseEntered)
            {
                //Don't refresh if control is focused
                if (this.MyControlState != ControlStates.Focus)
                {
                    // Change back to default mode //
                    this.MyControlState = ControlStates.Default;
                    // Reached only when no mouse-enter on the control or its text box arrived
                    // within the 25 ms after a leave, and the control is not focused. Then the
                    // hover look is dropped.
                    this.DoRefresh();
                }
            }

            // Reset boolean //
            this.MouseEntered = false;
        }
        #endregion

        /// <summary>
        /// Hit test against the whole-control outline from the last DrawCaption. A null path
        /// reports a miss.
        /// </summary>
        protected bool CheckPointInPath(int MyX, int MyY)
        {
            if (this.MyGraphicsPath == null)
                return false;
            if (this.MyGraphicsPath.IsVisible(MyX, MyY))
                return true;
            else
                return false;
        }

        /// <summary>
        /// Hit test against the edit box outline. It reports a miss when the path is null or when
        /// no edit box rectangle has been laid out.
        /// </summary>
        protected bool CheckPointInEditBoxPath(int MyX, int MyY)
        {
            if (this.MyInnerGraphicsPath == null)
                return false;
            if (this.MyEditBoxRectangle != Rectangle.Empty)
            {
                if (this.MyInnerGraphicsPath.IsVisible(MyX, MyY))
                    return true;
                else
                    return false;
            }
            return false;
        }

        /// <summary>
        /// Disabling forces the Disabled state. Re-enabling leaves it as Focus or Default depending
        /// on whether the text box still holds focus. Each repaint happens only when the state
        /// actually changes.
        /// </summary>
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            if (!this.Enabled)
            {
                if (this.MyControlState != ControlStates.Disabled)
                {
                    this.MyControlState = ControlStates.Disabled;
                    this.DoRefresh();
                }
            }
            else
            {
                if (this.Enabled)
                {
                    if (this.MyControlState == ControlStates.Disabled)
                    {
                        // MySelected is kept while disabled, so a control that had focus returns
                        // to the Focus look.
                        if (this.MySelected)
                            this.MyControlState = ControlStates.Focus;
                        else
                            this.MyControlState = ControlStates.Default;
                        this.DoRefresh();
                    }
                }
            }
        }

        /// <summary>
        /// Updates the cursor and switches between Hover and the resting Focus or Default state as
        /// the pointer crosses the hit area. It uses Refresh, so the repaint happens before the
        /// method returns.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            // While a drop-down is open, the control's hover state is frozen and base MouseMove is
            // not raised.
            if (this.MyDropDownActive)
                return;

            base.OnMouseMove(e);

            //Update cursor
            if (CheckPointInPath(e.X, e.Y))
                this.Cursor = this.GetCurrentCursor(e.Location);
            else
                this.Cursor = MyOldCursor;

            // With && binding tighter than ||, Standard mode tests the whole outline and EditBox
            // mode tests only the edit box path.
            if (CheckPointInPath(e.X, e.Y) && this.PHoverMode == CaptionableControlHoverModes.Standard || 
                 CheckPointInEditBoxPath(e.X, e.Y) && this.PHoverMode == CaptionableControlHoverModes.EditBox)
            {
                // Hover is entered only from Default and with no button held, so Focus and
                // Disabled are never overwritten by hovering.
                if (this.MyControlState == ControlStates.Default && e.Button == MouseButtons.None)
                {
                    this.MyControlState = ControlStates.Hover;
                    this.Refresh();
                }
            }
            else
            {
                // Outside the hit area the state falls back to Focus when selected, else Default,
                // and repaints only if it changed.
                if (this.MySelected && this.MyControlState != ControlStates.Focus)
                {
                    this.MyControlState = ControlStates.Focus;
                    this.Refresh();
                }
                else if (!this.MySelected && this.MyControlState != ControlStates.Default)
                {
                    this.MyControlState = ControlStates.Default;
                    this.Refresh();
                }
            }
        }

        /// <summary>
        /// Marks the pointer as present for the hover timer and stores the cursor to restore later,
        /// taken from the parent when there is one.
        /// </summary>
        protected override void OnMouseEnter(EventArgs e)
        {
            if (this.MyDropDownActive)
                return;

            this.MouseEntered = true;
            base.OnMouseEnter(e);

            //Save old cursor
            if (this.Parent != null)
                this.MyOldCursor = this.Parent.Cursor;
            else
                this.MyOldCursor = base.Cursor;
        }

        /// <summary>
        /// Leaving while the pointer is still inside the bounds usually means it moved onto the
        /// text box. The hover state is then kept and the timer decides later. A real exit drops
        /// straight to Focus or Default.
        /// </summary>
        protected override void OnMouseLeave(EventArgs e)
        {
            if (this.MyDropDownActive)
                return;

            this.MouseEntered = false;
            base.OnMouseLeave(e);
            Point MyCursorRelativeToForm = this.PointToClient(Cursor.Position);
            // Strict comparisons treat the edge as outside. A pointer at client point (0, 5)
            // counts as having left.
            if (MyCursorRelativeToForm.X > 0 && MyCursorRelativeToForm.X < this.Width && MyCursorRelativeToForm.Y > 0 && MyCursorRelativeToForm.Y < this.Height)
            {
                //Hover timer?
                if (this.MyControlState == ControlStates.Hover)
                    this.MyHoverTimer.Start();
            }
            else if (this.MySelected)
            {
                // The state is reset and repainted without checking the current value, unlike
                // OnMouseMove.
                this.MyControlState = ControlStates.Focus;
                this.Refresh();
            }
            else
            {
                this.MyControlState = ControlStates.Default;
                this.Refresh();
            }
        }

        /// <summary>
        /// The text box gaining focus is what marks the whole control as selected and shows the
        /// Focus look.
        /// </summary>
        private void MyTextBox_Enter(object sender, EventArgs e)
        {
            //Set Focus State
            this.MySelected = true;
            if (this.MyControlState != ControlStates.Focus)
                this.MyControlState = ControlStates.Focus;

            // Refresh Control //
            this.Refresh();
        }

        /// <summary>
        /// Entering the text box counts as entering the control for the hover timer. It also shows
        /// Hover unless the control is already focused or hovering.
        /// </summary>
        private void MyTextBox_MouseEnter(object sender, EventArgs e)
        {
            this.MouseEntered = true;

            // Focus control //
            if (this.MyControlState != ControlStates.Focus && this.MyControlState != ControlStates.Hover)
            {
                // Set control to Hover mode //
                this.MyControlState = ControlStates.Hover;

                // Refresh Control //
                this.Refresh();
            }
        }



        /// <summary>
        /// On focus loss the state becomes Hover if the pointer is still over the control,
        /// otherwise Default, and selection is cleared either way.
        /// </summary>
        private void MyTextBox_Leave(object sender, EventArgs e)
        {
            //Check if cursor is actually still on the control..?
            Point MyCursorRelativeToForm = this.PointToClient(Cursor.Position);
            // Same strict bounds test as OnMouseLeave. The edge pixels count as outside.
            if (MyCursorRelativeToForm.X > 0 && MyCursorRelativeToForm.X < this.Width && MyCursorRelativeToForm.Y > 0 && MyCursorRelativeToForm.Y < this.Height &&
                this.MyControlState != ControlStates.Hover)
                this.MyControlState = ControlStates.Hover;

            if (this.MyControlState != ControlStates.Hover)
                this.MyControlState = ControlStates.Default;
            this.MySelected = false;
            this.Refresh();
        }

        /// <summary>
        /// Leaving the text box runs the control's own leave logic, which starts the hover timer if
        /// the pointer is still inside.
        /// </summary>
        private void MyTextBox_MouseLeave(object sender, EventArgs e)
        {
            this.OnMouseLeave(e);
        }

        /// <summary>
        /// If focus goes away while the pointer is over the control, Hover is shown instead of
        /// Focus.
        /// </summary>
        protected override void OnLostFocus(EventArgs e)
        {
            //Check if cursor is actually still on the control..?
            Point MyCursorRelativeToForm = this.PointToClient(Cursor.Position);
            if (MyCursorRelativeToForm.X > 0 && MyCursorRelativeToForm.X < this.Width && MyCursorRelativeToForm.Y > 0 && MyCursorRelativeToForm.Y < this.Height)
            {
                if (this.MyControlState != ControlStates.Hover)
                    this.MyControlState = ControlStates.Hover;
                this.DoRefresh();
            }
            base.OnLostFocus(e);
        }

        /// <summary>
        /// Focus given to the outer control is handed to the text box when it is visible, so typing
        /// goes straight into it.
        /// </summary>
        protected override void OnGotFocus(EventArgs e)
        {
            if (this.MyTextBox.Visible)
                this.MyTextBox.Focus();
            base.OnGotFocus(e);
        }

        /// <summary>
        /// Relays the text box's key events as this control's own. Calling base.OnKeyDown
        /// dispatches to KControlBase's method, so overrides in classes derived from this one are
        /// not invoked by this relay.
        /// </summary>
        private void MyTextBox_KeyDown(object sender, KeyEventArgs e)
        {
            base.OnKeyDown(e);
        }

        private void MyTextBox_KeyPress(object sender, KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
        }

        private void MyTextBox_KeyUp(object sender, KeyEventArgs e)
        {
            base.OnKeyUp(e);
        }

        private void MyTextBox_PreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            base.OnPreviewKeyDown(e);
        }

        /// <summary>
        /// Recalculation runs before the base raises SizeChanged. Its nested Size change meets the
        /// guard, skips recalculating, and still raises SizeChanged and invalidates.
        /// </summary>
        protected override void OnSizeChanged(EventArgs e)
        {
            if (this.PAutoSize)
                this.CalculateControlSize();

            base.OnSizeChanged(e);
            this.Invalidate(false);
        }

        /// <summary>
        /// Raises this control's TextChanged whenever the text box's text changes.
        /// </summary>
        private void MyTextBox_TextChanged(object sender, EventArgs e)
        {
            this.OnTextChanged(e);
        }

        /// <summary>
        /// Lays out the edit box, optional sign image and caption from the control size, alignment
        /// and font height, then paints caption, edit box and sign image in that order. The results
        /// are stored in fields read by hit testing and clicks.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            // Baseline edit box band used by the border styles: font height + 8 tall when AutoSize
            // is on or the control has room, else Height - 4. With a 13 pixel font the band is 21
            // pixels, and at Height 20 without AutoSize it becomes 16.
            Rectangle MyOriginalEditBoxRectangle = Rectangle.Empty;

            //Initialize the EditBoxRectangle
            if (this.PAutoSize || (this.Height - 4) > this.OnCalculateTextBoxHeight() + 8)
                MyOriginalEditBoxRectangle = new Rectangle(0, 0, Width, this.OnCalculateTextBoxHeight() + 8);
            else
                MyOriginalEditBoxRectangle = new Rectangle(0, 0, Width, Height - 4);

            // Starts as the whole control, then each alignment branch below narrows it.
            this.MyEditBoxRectangle = new Rectangle(0, 0, this.Width, this.Height);

            // Position TextBox //
            this.MySignImageRectangle = Rectangle.Empty;
            // Subclasses can reshape the distance rectangle that both border styles use for their
            // inner geometry.
            MyDistanceRectangle = this.OnUpdateDistanceRectangle(MyOriginalEditBoxRectangle);
            // Applies the state's font and colours to the text box before layout, so the font
            // heights read below match what will be shown.
            this.UpdateTextBox();

            if (this.PCaptionStyle.Visible)
            {
                Rectangle MyCaptionRectangle = Rectangle.Empty;
                Rectangle MyCurrentRectangle = Rectangle.Empty;

                //Initialize the EditBoxRectangle
                Rectangle MyInnerBorderRectangle = this.PCaptionStyle.BorderStyle.GetInnerRectangle(this.MyEditBoxRectangle, MyOriginalEditBoxRectangle);

                // Check if "EditBox-Border" size is different from "Caption-Border" size //
                if (this.PEditBoxStyle.BorderStyle.BorderShape.BottomLeft != this.PCaptionStyle.BorderStyle.BorderShape.BottomLeft ||
                    this.PEditBoxStyle.BorderStyle.BorderShape.TopLeft != this.PCaptionStyle.BorderStyle.BorderShape.TopLeft)
                {
                    // When the edit box and caption border corners differ, the edit box starts at
                    // the caption border's inner left edge instead of 0.
                    this.MyEditBoxRectangle.Width -= (MyInnerBorderRectangle.Left - this.MyEditBoxRectangle.Left);
                    this.MyEditBoxRectangle.X = MyInnerBorderRectangle.X;
                }

                // Under right-to-left, Left and Right caption alignments are swapped, so the
                // caption moves to the other side.
                SideAlignment CaptionAlignment = this.RtlSideAlignment(this.PCaptionStyle.CaptionAlignment);

                switch (CaptionAlignment)
                {
                    case SideAlignment.Bottom:
                        // Caption below: the edit box takes the top. If the control is shorter
                        // than CaptionSize + 10 + font height, the edit box keeps its minimal font
                        // + 10 height, otherwise it fills all but CaptionSize and a 2 pixel
                        // margin.
                        if (this.Height < (this.PCaptionStyle.CaptionSize + 2 + MyTextEditBoxHeight + this.MyTextBox.Font.Height))
                            this.MyEditBoxRectangle = new Rectangle(2, 2, this.MyEditBoxRectangle.Width - 4, this.MyTextBox.Font.Height + 2 + MyTextEditBoxHeight);
                        else
                            this.MyEditBoxRectangle = new Rectangle(2, 2, this.MyEditBoxRectangle.Width - 4, this.Height - 4 - this.PCaptionStyle.CaptionSize);
                        break;
                    case SideAlignment.Left:
                    case SideAlignment.Right:
                        // Caption beside the edit box. The subclass hook gets the current bounds
                        // and may adjust e2.Size, whose width decides how much room the caption
                        // can take.
                        Rectangle MyEditBoxBounds = new Rectangle(this.MyEditBoxRectangle.Left, this.MyEditBoxRectangle.Top, this.MyEditBoxRectangle.Width, this.MyEditBoxRectangle.Height);
                        PositionTextBoxEventArgs e2 = new PositionTextBoxEventArgs(e.Graphics);
                        e2.TextBoxRectangle = MyEditBoxBounds;
                        e2.Size = MyEditBoxBounds.Size;
                        e2.Location = MyEditBoxBounds.Location;
                        // Only e2.Size is read back, after the sign image space is removed.
                        this.OnPositionTextBox(e2);

                        // Space for a square sign image is removed first, with a side equal to the
                        // smaller of the edit box's width and height. For 180 wide and 25 high
                        // that is 25, leaving 155.
                        if (this.PCaptionStyle.SignImageStyle.Image != null || (this.PCaptionStyle.SignImageStyle.ImageIndex > -1 && this.PCaptionStyle.SignImageStyle.ImageList != null))
                            if (this.MyEditBoxRectangle.Height > this.MyEditBoxRectangle.Width)
                                e2.Size = new Size(e2.Size.Width - this.MyEditBoxRectangle.Width, e2.Size.Height);
                            else
                                e2.Size = new Size(e2.Size.Width - this.MyEditBoxRectangle.Height, e2.Size.Height);
                        int MyCaptionWidth = 0;
                        // Caption width is CaptionSize when that still leaves one font height for
                        // text, otherwise what remains. For 155 left and a 13 pixel font,
                        // CaptionSize 60 is used, while CaptionSize 150 is clamped to 142.
                        if (e2.Size.Width - this.MyTextBox.Font.Height > this.PCaptionStyle.CaptionSize)
                            MyCaptionWidth = this.PCaptionStyle.CaptionSize;
                        else
                            MyCaptionWidth = e2.Size.Width - this.MyTextBox.Font.Height;

                        // Left caption: the edit box starts after the caption. Right caption: it
                        // starts at 2. Both lose the caption width plus 4. With Width 180 and
                        // caption 60 that gives x 62, width 116 on the left, or x 2, width 116 on
                        // the right.
                        if (this.RtlSideAlignment(this.PCaptionStyle.CaptionAlignment) == SideAlignment.Left)       
                            this.MyEditBoxRectangle = new Rectangle(MyCaptionWidth + 2, 2, this.MyEditBoxRectangle.Width - MyCaptionWidth - 4, this.Height - 4);
                        else
                            this.MyEditBoxRectangle = new Rectangle(2, 2, this.MyEditBoxRectangle.Width - MyCaptionWidth - 4, this.Height - 4);
                        break;
                    case SideAlignment.Top:
                        // Caption above: the edit box is pinned to the bottom with font + 10
                        // height when space is short, otherwise it spans from CaptionSize down to
                        // 2 pixels from the bottom.
                        if (this.Height < (this.PCaptionStyle.CaptionSize + 2 + MyTextEditBoxHeight + this.MyTextBox.Font.Height))
                            this.MyEditBoxRectangle = new Rectangle(2, this.Height - this.MyTextBox.Font.Height - 4 - MyTextEditBoxHeight, this.MyEditBoxRectangle.Width - 4, this.MyTextBox.Font.Height + 2 + MyTextEditBoxHeight);
                        else
                            this.MyEditBoxRectangle = new Rectangle(2, this.PCaptionStyle.CaptionSize, this.MyEditBoxRectangle.Width - 4, this.Height - this.PCaptionStyle.CaptionSize - 2);
                        break;
                }

                //Calculate if SignImage is needed
                if (this.PCaptionStyle.SignImageStyle.Image != null || (this.PCaptionStyle.SignImageStyle.ImageIndex > -1 && this.PCaptionStyle.SignImageStyle.ImageList != null))
                {
                    // Indicates the standard SignImage-Width //
                    // Height is always the same
                    // Space available ->  Width > Height
                    // Space not available -> Width < Height
                    if (this.MyEditBoxRectangle.Height > this.MyEditBoxRectangle.Width)
                    {
                        // The sign image is a square cut from the edit box on the side given by
                        // its right-to-left-adjusted position. Its side is the smaller of the edit
                        // box width and height. An edit box of 116 by 21 at x 62 with a left image
                        // yields an image at (62, 2, 21, 21) and an edit box of 95 wide from x 83.
                        if (this.RtlTranslateLeftRight(this.PCaptionStyle.SignImageStyle.ImagePosition) == System.Windows.Forms.LeftRightAlignment.Left)
                        {
                            this.MySignImageRectangle = new Rectangle(this.MyEditBoxRectangle.Left, this.MyEditBoxRectangle.Top, this.MyEditBoxRectangle.Width, this.MyEditBoxRectangle.Width);
                            this.MyEditBoxRectangle = new Rectangle(this.MyEditBoxRectangle.Left + this.MySignImageRectangle.Width, this.MyEditBoxRectangle.Top, this.MyEditBoxRectangle.Width - this.MySignImageRectangle.Width, this.MyEditBoxRectangle.Height);
                        }
                        else
                        {
                            this.MySignImageRectangle = new Rectangle(this.MyEditBoxRectangle.Right - this.MyEditBoxRectangle.Width, this.MyEditBoxRectangle.Top, this.MyEditBoxRectangle.Width, this.MyEditBoxRectangle.Width);
                            this.MyEditBoxRectangle = new Rectangle(this.MyEditBoxRectangle.Left, this.MyEditBoxRectangle.Top, this.MyEditBoxRectangle.Width - this.MySignImageRectangle.Width, this.MyEditBoxRectangle.Height);
                        }
                    }
                    else
                    {
                        // Usual case, where the edit box is wider than tall, so the image side
                        // equals the edit box height.
                        if (this.RtlTranslateLeftRight(this.PCaptionStyle.SignImageStyle.ImagePosition) == System.Windows.Forms.LeftRightAlignment.Left)
                        {
                            this.MySignImageRectangle = new Rectangle(this.MyEditBoxRectangle.Left, this.MyEditBoxRectangle.Top, this.MyEditBoxRectangle.Height, this.MyEditBoxRectangle.Height);
                            this.MyEditBoxRectangle = new Rectangle(this.MyEditBoxRectangle.Left + this.MySignImageRectangle.Width, this.MyEditBoxRectangle.Top, this.MyEditBoxRectangle.Width - this.MySignImageRectangle.Width, this.MyEditBoxRectangle.Height);
                        }
                        else
                        {
                            this.MySignImageRectangle = new Rectangle(this.MyEditBoxRectangle.Right - this.MyEditBoxRectangle.Height, this.MyEditBoxRectangle.Top, this.MyEditBoxRectangle.Height, this.MyEditBoxRectangle.Height);
                            this.MyEditBoxRectangle = new Rectangle(this.MyEditBoxRectangle.Left, this.MyEditBoxRectangle.Top, this.MyEditBoxRectangle.Width - this.MySignImageRectangle.Width, this.MyEditBoxRectangle.Height);
                        }
                    }
                }

                //Update Caption Rectangle //
                MyCurrentRectangle = this.PCaptionStyle.BorderStyle.GetInnerRectangle(new Rectangle(0, 0, this.Width, this.Height), MyOriginalEditBoxRectangle);
                // The caption starts as the inner area of the whole control and is cut back on the
                // alignment side by the edit box and, for side captions, the sign image.
                MyCaptionRectangle = MyCurrentRectangle;

                switch (CaptionAlignment)
                {
                    case SideAlignment.Bottom:
                        // Caption below: it keeps whatever height is left under the edit box.
                        MyCaptionRectangle = new Rectangle(MyCurrentRectangle.Left, MyCurrentRectangle.Top + this.MyEditBoxRectangle.Height, MyCurrentRectangle.Width, MyCurrentRectangle.Height - this.MyEditBoxRectangle.Height);
                        break;
                    case SideAlignment.Left:
                        // Left caption: its width is what remains after the edit box and any sign
                        // image, so the three fill the inner width.
                        if (this.MySignImageRectangle != Rectangle.Empty)
                            MyCaptionRectangle = new Rectangle(MyCurrentRectangle.Left, MyCurrentRectangle.Top, MyCurrentRectangle.Width - this.MyEditBoxRectangle.Width - this.MySignImageRectangle.Width, MyCurrentRectangle.Height);
                        else
                            MyCaptionRectangle = new Rectangle(MyCurrentRectangle.Left, MyCurrentRectangle.Top, MyCurrentRectangle.Width - this.MyEditBoxRectangle.Width, MyCurrentRectangle.Height);
                        break;
                    case SideAlignment.Right:
                        // Right caption: it starts after the edit box and sign image, with the
                        // same remaining width as the left case.
                        if (this.MySignImageRectangle != Rectangle.Empty)
                            MyCaptionRectangle = new Rectangle(MyCurrentRectangle.Left + this.MyEditBoxRectangle.Width + this.MySignImageRectangle.Width, MyCurrentRectangle.Top, MyCurrentRectangle.Width - this.MyEditBoxRectangle.Width - this.MySignImageRectangle.Width, MyCurrentRectangle.Height);
                        else
                            MyCaptionRectangle = new Rectangle(MyCurrentRectangle.Left + this.MyEditBoxRectangle.Width, MyCurrentRectangle.Top, MyCurrentRectangle.Width - this.MyEditBoxRectangle.Width, MyCurrentRectangle.Height);
                        break;
                    case SideAlignment.Top:
                        // Caption above: it keeps the height not used by the edit box.
                        MyCaptionRectangle = new Rectangle(MyCurrentRectangle.Left, MyCurrentRectangle.Top, MyCurrentRectangle.Width, MyCurrentRectangle.Height - this.MyEditBoxRectangle.Height);
                        break;
                }

                // Stored for OnClick and for the caption text and foreground image, while
                // DrawCaption gets the full control rectangle for its background and outline.
                this.MyVisibleCaptionRectangle = MyCaptionRectangle;
                // Draw Caption //
                this.DrawCaption(e.Graphics, new Rectangle(0, 0, this.Width, this.Height), MyDistanceRectangle, MyCaptionRectangle);
            }

            //Draw EditBox //
            if (e.ClipRectangle.IntersectsWith(this.MyEditBoxRectangle))
                this.DrawEditBox(e.Graphics, this.MyEditBoxRectangle, MyDistanceRectangle);

            // Draw SignImage //
            if (this.PCaptionStyle.SignImageStyle.Image != null || (this.PCaptionStyle.SignImageStyle.ImageIndex > -1 && this.PCaptionStyle.SignImageStyle.ImageList != null))
            {
                if (this.PCaptionStyle.Visible)
                {
                    // The sign image is painted only when the caption is visible, an image or list
                    // entry is set and the invalid area touches it. Clipping keeps the painted
                    // image inside its square.
                    if (e.ClipRectangle.IntersectsWith(this.MySignImageRectangle))
                    {
                        e.Graphics.SetClip(this.MySignImageRectangle);
                        this.PCaptionStyle.SignImageStyle.Paint(e.Graphics, this.MySignImageRectangle);
                        e.Graphics.ResetClip();
                    }
                }
            }
        }

        /// <summary>
        /// Paints the caption's background, images, border and text. It works on clones of the
        /// caption styles patched with the current state's overrides, so the stored styles stay
        /// unchanged. It also rebuilds the outline path used for hit testing.
        /// </summary>
        private void DrawCaption(Graphics MyGraphics, Rectangle MyCaptionRectangle, Rectangle MyInnerRectangle, Rectangle MyVisibleCaptionRectangle)
        {
            // Clones are taken so the state overrides below only affect this paint. Each clone is
            // disposed at the end.
            PaintStyle MyBackgroundStyle = (PaintStyle)this.PCaptionStyle.BackgroundStyle.Clone();
            BorderStyle MyBorderStyle = (BorderStyle)this.PCaptionStyle.BorderStyle.Clone();
            TextStyle MyTextStyle = (TextStyle)this.PCaptionStyle.TextStyle.Clone();
            BackgroundImageStyle MyBackgroundImageStyle = (BackgroundImageStyle)this.PCaptionStyle.BackgroundImageStyle.Clone();
            ForegroundImageStyle MyForegroundImageStyle = (ForegroundImageStyle)this.PCaptionStyle.ForegroundImageStyle.Clone();

            #region StateStyle
            // Disabled, Focus and Hover layer their state style onto the clones. Default and
            // Pressed paint the base style as is.
            switch (this.MyControlState)
            {
                case ControlStates.Disabled:
                    this.PCaptionStyle.StateStyles.DisabledStyle.UpdateBackgroundImageStyle(MyBackgroundImageStyle);
                    this.PCaptionStyle.StateStyles.DisabledStyle.UpdateBorderStyle(MyBorderStyle);
                    this.PCaptionStyle.StateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    this.PCaptionStyle.StateStyles.DisabledStyle.UpdatePaintStyle(MyBackgroundStyle);
                    this.PCaptionStyle.StateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Focus:
                    this.PCaptionStyle.StateStyles.FocusStyle.UpdateBackgroundImageStyle(MyBackgroundImageStyle);
                    this.PCaptionStyle.StateStyles.FocusStyle.UpdateBorderStyle(MyBorderStyle);
                    this.PCaptionStyle.StateStyles.FocusStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    this.PCaptionStyle.StateStyles.FocusStyle.UpdatePaintStyle(MyBackgroundStyle);
                    this.PCaptionStyle.StateStyles.FocusStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Hover:
                    this.PCaptionStyle.StateStyles.HoverStyle.UpdateBackgroundImageStyle(MyBackgroundImageStyle);
                    this.PCaptionStyle.StateStyles.HoverStyle.UpdateBorderStyle(MyBorderStyle);
                    this.PCaptionStyle.StateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    this.PCaptionStyle.StateStyles.HoverStyle.UpdatePaintStyle(MyBackgroundStyle);
                    this.PCaptionStyle.StateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Default:
                    break;
                case ControlStates.Pressed:
                    break;
            }
            #endregion

            // The outline built from the full control rectangle replaces the previous one and is
            // what CheckPointInPath and RegionPath later read.
            this.MyGraphicsPath.Reset();
            this.MyGraphicsPath = MyBorderStyle.GetGraphicsPath(MyCaptionRectangle, MyInnerRectangle);

            //Draw Caption-FlashStyle
            if (this.MyCaptionFlashState)
            {
                // While flashing, the caption's FlashStyle replaces the background fill in
                // whichever visual style is active. The last argument tells the painters whether
                // the border is absent.
                if (this.PVisualStyle == ControlVisualStyles.Office2007)
                {
                    Office2007BackgroundItem MyBackgroundItem = Office2007BackgroundItem.PanelHeader;
                    // The Modern Office 2007 schemes flash using the Button background item, and
                    // the other schemes use the panel header item.
                    if (this.PCaptionStyle.Office2007Scheme == Office2007Schemes.ModernBlack ||
                        this.PCaptionStyle.Office2007Scheme == Office2007Schemes.ModernBlue ||
                        this.PCaptionStyle.Office2007Scheme == Office2007Schemes.ModernSilver)
                        MyBackgroundItem = Office2007BackgroundItem.Button;

                    this.PCaptionStyle.FlashStyle.PaintOffice2007BackgroundPath(MyGraphics,
                        MyCaptionRectangle,
                        this.MyGraphicsPath,
                        this.PCaptionStyle.Office2007Scheme,
                        MyBackgroundItem,
                        ControlStates.Flash,
                        MyBorderStyle.BorderType == BorderTypes.None ? true : false);
                }
                else if (this.PVisualStyle == ControlVisualStyles.Office2003)
                    this.PCaptionStyle.FlashStyle.PaintOffice2003Path(MyGraphics,
                        MyCaptionRectangle,
                        this.MyGraphicsPath,
                        this.PCaptionStyle.Office2003Scheme,
                        ControlStates.Hover,
                        MyBorderStyle.BorderType == BorderTypes.None ? true : false);
                else
                    this.PCaptionStyle.FlashStyle.PaintPath(MyGraphics,
                        this.MyGraphicsPath,
                        MyCaptionRectangle,
                        MyBorderStyle.BorderType == BorderTypes.None ? true : false);
            }
            else
            {
                // A Transparent paint type skips the Office painters and goes to the plain
                // PaintPath branch.
                if (this.PVisualStyle == ControlVisualStyles.Office2007 && this.PCaptionStyle.BackgroundStyle.PaintType != PaintTypes.Transparent)
                {
                    Office2007BackgroundItem MyBackgroundItem = Office2007BackgroundItem.PanelHeader;
                    // For Modern schemes the Button item is used only in active states, so Default
                    // and Disabled keep the panel header look.
                    if (this.PCaptionStyle.Office2007Scheme == Office2007Schemes.ModernBlack ||
                        this.PCaptionStyle.Office2007Scheme == Office2007Schemes.ModernBlue ||
                        this.PCaptionStyle.Office2007Scheme == Office2007Schemes.ModernSilver)
                        if (this.MyControlState != ControlStates.Default && this.MyControlState != ControlStates.Disabled)
                            MyBackgroundItem = Office2007BackgroundItem.Button;


                    MyBackgroundStyle.PaintOffice2007BackgroundPath(MyGraphics,
                        MyCaptionRectangle,
                        this.MyGraphicsPath,
                        this.PCaptionStyle.Office2007Scheme,
                        MyBackgroundItem,
                        this.MyControlState,
                        MyBorderStyle.BorderType == BorderTypes.None ? true : false);
                }
                else if (this.PVisualStyle == ControlVisualStyles.Office2003 && this.PCaptionStyle.BackgroundStyle.PaintType != PaintTypes.Transparent)
                    MyBackgroundStyle.PaintOffice2003Path(MyGraphics,
                        MyCaptionRectangle,
                        this.MyGraphicsPath,
                        this.PCaptionStyle.Office2003Scheme,
                        this.MyControlState,
                        MyBorderStyle.BorderType == BorderTypes.None ? true : false);
                else
                    MyBackgroundStyle.PaintPath(MyGraphics,
                        this.MyGraphicsPath,
                        MyCaptionRectangle,
                        MyBorderStyle.BorderType == BorderTypes.None ? true : false);
            }

            // Inner area inside the caption border, used as both target and bounds for the
            // background image.
            Rectangle MyInnerCaptionRectangle = MyBorderStyle.GetInnerRectangle(MyCaptionRectangle, MyInnerRectangle);

            //Draw BackgroundImage //
            // Only Set Clip when needed..
            if (!MyBackgroundImageStyle.IsEmpty() || !MyForegroundImageStyle.IsEmpty())
                MyGraphics.SetClip(this.MyGraphicsPath);

            // The clip is set and reset only when an image style has content, so captions without
            // images avoid the clip change.
            MyBackgroundImageStyle.Paint(MyGraphics, MyInnerCaptionRectangle, this.RightToLeft, MyInnerCaptionRectangle);

            // Draw Foreground Image-Style
            MyForegroundImageStyle.Paint(MyGraphics, MyVisibleCaptionRectangle, this.RightToLeft);

            // Only Set Clip when needed..
            if (!MyBackgroundImageStyle.IsEmpty() || !MyForegroundImageStyle.IsEmpty())
                MyGraphics.ResetClip();

            // Draw Border Overlay //
            if (this.PVisualStyle == ControlVisualStyles.Office2007)
                MyBorderStyle.PaintOffice2007WithGraphicsPath(MyGraphics, this.MyGraphicsPath, this.PCaptionStyle.Office2007Scheme, this.MyControlState);
            else
                MyBorderStyle.Paint(MyGraphics, MyCaptionRectangle, MyInnerRectangle, this.PVisualStyle == ControlVisualStyles.Office2003 ? true : false, Office2003BorderColors.MenuBorder);

            // Draw TextStyle //
            MyTextStyle.Paint(MyGraphics, MyVisibleCaptionRectangle, this.RightToLeft);

            // Cleanup styles //
            MyBackgroundStyle.Dispose();
            // The clones made at the top are released here.
            MyBorderStyle.Dispose();
            MyTextStyle.Dispose();
            MyBackgroundImageStyle.Dispose();
            MyForegroundImageStyle.Dispose();
        }

        /// <summary>
        /// Paints the edit box fill and border from a state-adjusted clone of its border style,
        /// then sizes and places the text box inside the border. Nothing is drawn or moved when the
        /// rectangle has no area.
        /// </summary>
        private void DrawEditBox(Graphics MyGraphics, Rectangle MyEditBoxRectangle, Rectangle MyInnerRectangle)
        {
            // OnPaint can produce a zero or negative width when the caption and sign image use up
            // the control width.
            if (MyEditBoxRectangle.Width <= 0 ||
                MyEditBoxRectangle.Height <= 0)
                return;

            BorderStyle MyBorderStyle = (BorderStyle)this.PEditBoxStyle.BorderStyle.Clone();
            Color MyColor;
            // Starts from the style's back colour. A state colour replaces it only when it is not
            // Color.Empty, which here means "no override".
            MyColor = this.PEditBoxStyle.BackColor;    // Standard Background Color

            #region StateStyle
            // Only the border and back colour vary by state here. Font and fore colour come from
            // UpdateTextBox.
            switch (this.MyControlState)
            {
                case ControlStates.Disabled:
                    this.PEditBoxStyle.StateStyles.DisabledStyle.UpdateBorderStyle(MyBorderStyle);
                    if (this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor != Color.Empty)
                        MyColor = this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor;      // New BackColor
                    break;
                case ControlStates.Focus:
                    this.PEditBoxStyle.StateStyles.FocusStyle.UpdateBorderStyle(MyBorderStyle);
                    if (this.PEditBoxStyle.StateStyles.FocusStyle.BackColor != Color.Empty)
                        MyColor = this.PEditBoxStyle.StateStyles.FocusStyle.BackColor;         // New BackColor
                    break;
                case ControlStates.Hover:
                    this.PEditBoxStyle.StateStyles.HoverStyle.UpdateBorderStyle(MyBorderStyle);
                    if (this.PEditBoxStyle.StateStyles.HoverStyle.BackColor != Color.Empty)
                        MyColor = this.PEditBoxStyle.StateStyles.HoverStyle.BackColor;         // New BackColor
                    break;
                case ControlStates.Default:
                    break;
                case ControlStates.Pressed:
                    break;
            }
            #endregion

            // Recorded before any flash colour is applied, so it holds the state colour rather
            // than the flash colour.
            MyLastEditBoxColor = MyColor;

            this.MyInnerGraphicsPath.Reset();
            // Outline of the edit box, used for the fill below, the optional outline stroke and
            // EditBox hover testing.
            this.MyInnerGraphicsPath = MyBorderStyle.GetGraphicsPath(MyEditBoxRectangle, MyInnerRectangle);

            SolidBrush MyBrush = new SolidBrush(MyColor);

            // Update TextBox-Color using FlashState & FlashColor
            if (this.MyEditBoxFlashState)
            {
                // While flashing, the Office styles use a fixed colour matching the caption's
                // default flash fill, and other styles use FlashBackColor. The text box gets the
                // same colour so the flash covers its area too.
                if (this.PVisualStyle == ControlVisualStyles.Office2003 || this.PVisualStyle == ControlVisualStyles.Office2007)
                    MyBrush.Color = Color.FromArgb(253, 240, 191);
                else
                    MyBrush.Color = this.PEditBoxStyle.FlashBackColor;

                this.MyTextBox.BackColor = MyBrush.Color;
            }
            else
                if (this.MyTextBox.BackColor != MyColor)
                    this.MyTextBox.BackColor = MyColor;
            // The fill uses the path, so rounded border shapes leave the corners transparent.
            MyGraphics.FillPath(MyBrush, this.MyInnerGraphicsPath);

            // Check for Borderless //
            if (MyBorderStyle.BorderType == BorderTypes.None)
            {
                // Without a border the path is stroked in the fill colour so the fill edge is
                // drawn.
                Pen MyPen = new Pen(MyBrush);
                MyGraphics.DrawPath(MyPen, this.MyInnerGraphicsPath);
                MyPen.Dispose();
            }

            // Office 2007 paints its border over the path with the scheme colours. Other styles
            // use the generic painter with the Office 2003 flag set only for that style.
            if (this.PVisualStyle == ControlVisualStyles.Office2007)
                MyBorderStyle.PaintOffice2007WithGraphicsPath(MyGraphics, this.MyInnerGraphicsPath, this.PEditBoxStyle.Office2007Scheme, this.MyControlState);
            else
                MyBorderStyle.Paint(MyGraphics, MyEditBoxRectangle, MyDistanceRectangle, MyBrush, this.PVisualStyle == ControlVisualStyles.Office2003 ? true : false, Office2003BorderColors.ToolStripEnd);

            // Position TextBox //

            Rectangle MyTextBoxRectangle = this.PEditBoxStyle.BorderStyle.GetInnerRectangle(MyEditBoxRectangle, MyInnerRectangle);
            // The text box goes inside the edit box border. The choice below decides whether it
            // fills that area or is a single font-height line centred in it.
            PositionTextBoxEventArgs e = new PositionTextBoxEventArgs(MyGraphics);
            if (this.PAutoSize)
            {
                // AutoSize
                e.Size = new Size(MyTextBoxRectangle.Width, this.MyTextBox.Font.Height);
                // AutoSize: one font-height line centred vertically. An inner area 17 high at y 4
                // with a 13 pixel font puts the text box at y 4 + (17 - 13) / 2 = 6.
                e.Location = new Point(MyTextBoxRectangle.X, (MyTextBoxRectangle.Height - this.MyTextBox.Font.Height) / 2 + MyTextBoxRectangle.Y);
            }
            else
            {
                // Not AutoSize
                if (this.MyTextBox.Multiline)
                {
                    e.Size = new Size(MyTextBoxRectangle.Width, MyTextBoxRectangle.Height);
                    e.Location = new Point(MyTextBoxRectangle.X, MyTextBoxRectangle.Y);
                }
                else
                {
                    // Single-line without AutoSize: centred as one line when there is room,
                    // otherwise stretched to the whole inner area.
                    if (MyTextBoxRectangle.Height > this.MyTextBox.Font.Height)
                    {
                        e.Size = new Size(MyTextBoxRectangle.Width, this.MyTextBox.Font.Height);
                        e.Location = new Point(MyTextBoxRectangle.X, MyTextBoxRectangle.Y + (MyTextBoxRectangle.Height - this.MyTextBox.Font.Height) / 2);
                    }
                    else
                    {
                        e.Size = new Size(MyTextBoxRectangle.Width, MyTextBoxRectangle.Height);
                        e.Location = MyTextBoxRectangle.Location;
                    }
                }
            }
            e.TextBoxRectangle = MyTextBoxRectangle;
            // Subclasses may move or resize the text box here. Whatever e holds afterwards is
            // applied.
            this.OnPositionTextBox(e);

            // Update TextBox Rectangle //
            this.MyTextBox.Size = e.Size;
            this.MyTextBox.Location = e.Location;

            MyBrush.Dispose();
            MyBorderStyle.Dispose();
        }

        /// <summary>
        /// Uses the pointer position at the time of the call. Clicks outside the outline path raise
        /// nothing. Inside it, the sign image beats the caption, and anywhere else raises the
        /// normal Click.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            Point MyMouseLocation = this.PointToClient(Cursor.Position);

            if(this.CheckPointInPath(MyMouseLocation.X, MyMouseLocation.Y))
            { 
            // Sign image and caption clicks raise their own events in place of Click.
            if (this.MySignImageRectangle.Contains(MyMouseLocation))
            {
                if (this.SignImageClick != null)
                    this.SignImageClick(this, e);
            }
            else if (this.MyVisibleCaptionRectangle.Contains(MyMouseLocation))
            {
                if (this.CaptionClick != null)
                    this.CaptionClick(this, e);
            }
            else
                base.OnClick(e);
            }
        }

        /// <summary>
        /// Sets the height to font height + 8, plus 4 for a side caption, or 4 + CaptionSize for a
        /// top or bottom caption. The width is kept. With a 13 pixel font that gives 25 for a side
        /// caption, or 45 with CaptionSize 20 above.
        /// </summary>
        protected void CalculateControlSize()
        {
            if (this.CalculatingSize)
                return;

            // Initialize parameters //
            this.CalculatingSize = true;
            int MyHeight = 0;
            // The width is carried over unchanged, so AutoSize only ever controls height.
            int MyWidth = this.Width;

            // check for the correct EditBox height //
            MyHeight += this.OnCalculateTextBoxHeight();

            // Update Height vased on the height of the TextEditBox (Designer Height + 8) //
            MyHeight += MyTextEditBoxHeight;

            // Check if we need the height of the Caption into the equasion //
            if (PCaptionStyle.Visible)
            {
                switch (this.RtlSideAlignment(this.PCaptionStyle.CaptionAlignment))
                {
                    case SideAlignment.Left:
                    case SideAlignment.Right:
                        // A side caption adds only the 2 pixel margins above and below the edit
                        // box.
                        MyHeight += 4;
                        break;
                    case SideAlignment.Top:
                    case SideAlignment.Bottom:
                        MyHeight += 4 + this.PCaptionStyle.CaptionSize;
                        break;
                }
            }

            // This raises OnSizeChanged, which returns early from its recalculation because of the
            // guard set above.
            this.Size = new Size(MyWidth, MyHeight);

            this.CalculatingSize = false;
        }

        /// <summary>
        /// Copies font and colours into the text box, choosing the current state's values where set
        /// and the edit box style's values otherwise. A null font or Color.Empty means "no
        /// override".
        /// </summary>
        protected void UpdateTextBox()
        {
            // The default font is cloned before assignment to the text box, while a state font is
            // assigned as is.
            Font MyTextBoxFont = (Font)this.PEditBoxStyle.Font.Clone();
            Color MyBackColor = this.PEditBoxStyle.BackColor;
            Color MyForeColor = this.PEditBoxStyle.ForeColor;

            // Update TextBox Styles //
            #region StateStyle
            switch (this.MyControlState)
            {
                case ControlStates.Disabled:
                    if (this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor != Color.Empty)
                        MyBackColor = this.PEditBoxStyle.StateStyles.DisabledStyle.BackColor;
                    if (this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor != Color.Empty)
                        MyForeColor = this.PEditBoxStyle.StateStyles.DisabledStyle.ForeColor;
                    if (this.PEditBoxStyle.StateStyles.DisabledStyle.Font != null)
                        MyTextBoxFont = this.PEditBoxStyle.StateStyles.DisabledStyle.Font;
                    break;
                case ControlStates.Focus:
                    if (this.PEditBoxStyle.StateStyles.FocusStyle.BackColor != Color.Empty)
                        MyBackColor = this.PEditBoxStyle.StateStyles.FocusStyle.BackColor;
                    if (this.PEditBoxStyle.StateStyles.FocusStyle.ForeColor != Color.Empty)
                        MyForeColor = this.PEditBoxStyle.StateStyles.FocusStyle.ForeColor;
                    if (this.PEditBoxStyle.StateStyles.FocusStyle.Font != null)
                        MyTextBoxFont = this.PEditBoxStyle.StateStyles.FocusStyle.Font;
                    break;
                case ControlStates.Hover:
                    if (this.PEditBoxStyle.StateStyles.HoverStyle.BackColor != Color.Empty)
                        MyBackColor = this.PEditBoxStyle.StateStyles.HoverStyle.BackColor;
                    if (this.PEditBoxStyle.StateStyles.HoverStyle.ForeColor != Color.Empty)
                        MyForeColor = this.PEditBoxStyle.StateStyles.HoverStyle.ForeColor;
                    if (this.PEditBoxStyle.StateStyles.HoverStyle.Font != null)
                        MyTextBoxFont = this.PEditBoxStyle.StateStyles.HoverStyle.Font;
                    break;
                case ControlStates.Default:
                    break;
                case ControlStates.Pressed:
                    break;
            }
            #endregion
            // All three are assigned on each call, so the text box always shows the state chosen
            // at the last paint.
            this.MyTextBox.ForeColor = MyForeColor;
            this.MyTextBox.BackColor = MyBackColor;
            this.MyTextBox.Font = MyTextBoxFont;
        }

        /// <summary>
        /// Cursor shown over the outline path. Subclasses can vary it by pointer position, and here
        /// it is the caption style's cursor.
        /// </summary>
        protected virtual Cursor GetCurrentCursor(Point MyPosition)
        {
            return this.PCaptionStyle.Cursor;
        }

        /// <summary>
        /// Empty hook called during layout and edit box painting. Overrides may change the event's
        /// Size and Location, which the callers read back.
        /// </summary>
        protected virtual void OnPositionTextBox(PositionTextBoxEventArgs e)
        {
        }

        /// <summary>
        /// Identity by default. Overrides return the distance rectangle that both border styles
        /// use.
        /// </summary>
        protected virtual Rectangle OnUpdateDistanceRectangle(Rectangle MyDistanceRectangle)
        {
            return MyDistanceRectangle;
        }

        /// <summary>
        /// Height the text line needs. It drives both the AutoSize height and the edit box band in
        /// OnPaint.
        /// </summary>
        protected virtual int OnCalculateTextBoxHeight()
        {
            // Indicates default Height //
            return this.PEditBoxStyle.Font.Height;
        }

        /// <summary>
        /// Lets subclasses set the outer control's real TabStop, which the public TabStop setter
        /// keeps false.
        /// </summary>
        protected virtual void ChangeTabStop(bool MyTabStop)
        {
            base.TabStop = MyTabStop;
        }

        /// <summary>
        /// Mirrors Left and Right when RightToLeft is Yes. Top and Bottom pass through unchanged.
        /// </summary>
        private SideAlignment RtlSideAlignment(SideAlignment MySideAlignment)
        {
            if (this.RightToLeft == System.Windows.Forms.RightToLeft.Yes)
                switch (MySideAlignment)
                {
                    case SideAlignment.Left:
                        MySideAlignment = SideAlignment.Right;
                        break;
                    case SideAlignment.Right:
                        MySideAlignment = SideAlignment.Left;
                        break;
                }

            return MySideAlignment;
        }
    }
}
