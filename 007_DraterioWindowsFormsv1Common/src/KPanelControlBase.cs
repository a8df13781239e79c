/*
 * Draws an abstract panel made of a header strip, an optional footer strip and a container body,
 * all shaped by one border outline. It also handles clickable header and footer buttons, flashing,
 * collapsing and drop-downs. OnPaint rebuilds the shared border GraphicsPath on every paint and
 * lays out each button's rectangle, and the mouse handlers hit-test against those rectangles, so
 * button interaction relies on an earlier paint of that strip. Flash starts one WinForms timer per
 * part; each tick toggles the header or footer flash flag and repaints, and OnPaint then picks
 * FlashStyle instead of BackgroundStyle. Button clicks go through ProcessButtonAction, which opens
 * or closes drop-downs and toggles Expanded. The public click events fire only when a drop-down
 * did not handle the click.
 */
#region Namespaces
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Security;
using System.Security.Permissions;
using System.Collections.Generic;
using System.Threading;
#endregion

/// <summary>
///		This is base panel class
/// </summary>
namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    ///     KPanelControlBase Class.
    /// </summary>
    [ToolboxItem(false)]
    public abstract class KPanelControlBase : KControlBase, IRegionPath, IFlash
    {
        #region Variables and Constants

        /// <summary>
        /// Default width cap for header and footer buttons, used when ButtonStyle.ButtonSize.Width
        /// is not positive. It is still limited by the strip's inner height: an inner height of 21
        /// gives 16, and an inner height of 12 gives 12.
        /// </summary>
        private const int ButtonWidth = 16;

        /// <summary>
        /// Created in InitializeComponent and disposed in Dispose when disposing is true.
        /// </summary>
        private System.ComponentModel.Container components;

        /// <summary>
        /// Set by MyFlashTimer_Tick and read by OnPaint to choose the header's FlashStyle over its
        /// BackgroundStyle. Finishing any flash item resets both flags to false.
        /// </summary>
        private bool MyHeaderFlashState = false;
        private bool MyFooterFlashState = false;

        /// <summary>
        /// Button whose rich tooltip was last shown. CheckMouseMove compares against it so moving
        /// within one button does not re-show the tooltip. HideToolTip clears it.
        /// </summary>
        private HeaderButton MyLastToolTipButton = null;
        #endregion

        #region Contex Menu Variables

        /// <summary>
        /// Popup host created in ProcessButtonAction for a button's DropDownControl.
        /// MyDropDownContainer_DropDownClosed disposes it and sets it back to null.
        /// </summary>
        private KDropDownContainer MyDropDownContainer = null;

        /// <summary>
        /// Drop-down button whose popup was last opened. Clicking the same button again only clears
        /// it and shows nothing. While it is set, OnMouseLeave leaves button states alone. Moving
        /// off all buttons, entering the control, or any click not handled by a drop-down resets it
        /// to null.
        /// </summary>
        private HeaderButton MyDropDownButton = null;

        #endregion

        #region Public event

        /// <summary>
        /// Shared by HeaderButtonClick and FooterButtonClick; the event args carry the clicked
        /// HeaderButton.
        /// </summary>
        public delegate void HeaderButtonClickEventHandler(object sender, HeaderButtonClickEventArgs e);

        [Category("Action")]
        [Description("Occurs when a Header button is clicked.")]
        public event HeaderButtonClickEventHandler HeaderButtonClick;

        [Category("Action")]
        [Description("Occurs when a Footer button is clicked.")]
        public event HeaderButtonClickEventHandler FooterButtonClick;
        #endregion

        #region Public property
        /// <summary>
        /// Backing fields for HeaderStyle, FooterStyle, ContainerStyle and Expanded. Each style
        /// gets Parent set to this control, both in the constructor and when the matching property
        /// setter replaces it.
        /// </summary>
        protected HeaderStyle PHeaderStyle = new HeaderStyle();
        protected HeaderStyle PFooterStyle = new HeaderStyle();
        protected ContainerStyle PContainerStyle = new ContainerStyle();
        /// <summary>
        /// Starts true. While false, the Size setter ignores changes and the footer is neither
        /// painted nor hit-tested.
        /// </summary>
        protected bool PExpanded = true;
        #endregion

        #region Protected member

        /// <summary>
        /// Recomputed at the end of every OnPaint from the container border over the full client
        /// rectangle. Derived classes can read it after a paint.
        /// </summary>
        protected Rectangle MyContainerInnerRectangle = Rectangle.Empty;
        /// <summary>
        /// Lets derived classes skip the container's background image or fill in OnPaint. If both
        /// flags are false, the container band between header and footer is not painted at all.
        /// </summary>
        protected bool ShouldDrawContainerImage = true;
        protected bool ShouldDrawContainerBackground = true;

        #endregion

        #region Private memeber

        /// <summary>
        /// Border outline rebuilt by each OnPaint. It is the shape used to paint header, footer and
        /// container backgrounds, and it backs RegionPath and CheckPointInPath. Dispose sets it to
        /// null.
        /// </summary>
        private GraphicsPath MyGraphicsPath = new GraphicsPath();

        private Bitmap MyBitmap = new Bitmap(1, 1);

        /// <summary>
        /// Captured in OnMouseEnter from the parent's cursor, or from this control's own cursor
        /// when there is no parent.
        /// </summary>
        private Cursor MyOldCursor = Cursors.Default;

        /// <summary>
        /// Size saved when the panel collapses; expanding restores it and then resets this field to
        /// Size.Empty.
        /// </summary>
        private Size MyExpandedSize = Size.Empty;

        /// <summary>
        /// One FlashItem per part that is currently flashing. Flash refuses a second request for a
        /// part already listed, and the tick handler removes an item when its count is reached.
        /// </summary>
        private List<FlashItem> MyFlashItems = new List<FlashItem>();

        #endregion

        #region Constructors

        /// <summary>
        /// Builds the defaults: a 300x300 size, owner-drawn double-buffered painting, preset
        /// gradient and flash styles, and the Parent link for each style.
        /// </summary>
        public KPanelControlBase()
        {
            InitializeComponent();

            // This goes through the new Size setter below. It works here because PExpanded already
            // starts as true from its field initializer.
            Size = new Size(300, 300);

            // UserPaint together with AllPaintingInWmPaint makes OnPaintBackground and OnPaint run
            // inside one WM_PAINT. DoubleBuffer draws off-screen, so the layered strip painting
            // does not flicker.
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);

            // custom default style
            PFooterStyle.BackgroundStyle.GradientAngle = 0;
            // The footer gradient runs at angle 0 and the container gradient diagonally at 45.
            PContainerStyle.BackgroundStyle.GradientAngle = 45;

            // Header and footer flash as a solid fill of one fixed color; the footer flash style
            // also gets gradient angle 0.
            PHeaderStyle.FlashStyle.SolidColor = Color.FromArgb(253, 240, 191);
            PHeaderStyle.FlashStyle.PaintType = PaintTypes.Solid;

            PFooterStyle.FlashStyle.GradientAngle = 0;
            PFooterStyle.FlashStyle.SolidColor = Color.FromArgb(253, 240, 191);
            PFooterStyle.FlashStyle.PaintType = PaintTypes.Solid;

            //set parents

            PHeaderStyle.Parent = this;
            // The property setters repeat these assignments whenever a style object is replaced.
            PFooterStyle.Parent = this;
            PContainerStyle.Parent = this;
        }

        #endregion

        #region Dispose

        /// <summary>
        ///     Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed resources are released only on an explicit Dispose, not when called from a
            // finalizer.
            if (disposing)
            {
                if (!(MyGraphicsPath == null))
                {
                    // Setting the field to null makes CheckPointInPath return false for any point
                    // after disposal.
                    MyGraphicsPath.Dispose();
                    MyGraphicsPath = null;
                }

                if (!(MyBitmap == null))
                {
                    MyBitmap.Dispose();
                }

                if (components != null)
                {
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        #endregion

        #region Windows Form Designer generated code

        /// <summary>
        ///     Required method for Designer support - do not modify
        ///     the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        #endregion

        #region Region and graphic path properties

        #region Public property

        /// <summary>
        /// Border outline for callers such as a drop-down host that shapes itself after this
        /// control. It is hidden from the designer and not serialized.
        /// </summary>
        [
            Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public GraphicsPath RegionPath
        {
            get
            {
                // An empty path means OnPaint has not built the outline yet. A paint pass is
                // forced onto a temporary Graphics from CreateGraphics, then that Graphics is
                // disposed.
                if (MyGraphicsPath.PointCount == 0)
                {
                    Graphics MyGraphics = CreateGraphics();

                    OnPaint(new PaintEventArgs(MyGraphics, DisplayRectangle));

                    MyGraphics.Dispose();
                }

                // A clone is returned, so callers cannot change the internal path, and their copy
                // does not follow later paints.
                return (GraphicsPath)MyGraphicsPath.Clone();
            }
        }

        #endregion

        #endregion

        #region IFlash Members

        #region Public Method

        /// <summary>
        /// Starts flashing one part with its own WinForms timer ticking every flashSpeed
        /// milliseconds. If that part is already in MyFlashItems, the call returns at once, even
        /// with different amounts. Default and Header are separate parts here, although both drive
        /// the header flag. The item is listed before the timer starts, and the timer's Tag carries
        /// the item to MyFlashTimer_Tick.
        /// </summary>
        public void Flash(int flashAmount, int flashSpeed, FlashParts flashPart)
        {
            lock (MyFlashItems)
            {
                foreach (FlashItem MyItem in MyFlashItems)
                {
                    if (MyItem.FlashPart == flashPart)
                    {
                        return;
                    }
                }
            }

            FlashItem MyFlashItem = new FlashItem();

            MyFlashItem.FlashAmount = flashAmount;

            MyFlashItem.FlashPart = flashPart;

            System.Windows.Forms.Timer MyFlashTimer = new System.Windows.Forms.Timer();

            MyFlashTimer.Tag = MyFlashItem;

            MyFlashTimer.Interval = flashSpeed;

            MyFlashTimer.Tick += new EventHandler(MyFlashTimer_Tick);

            MyFlashItems.Add(MyFlashItem);

            MyFlashTimer.Start();
        }

        /// <summary>
        /// Flashes the given part 5 times at 150 ms per tick.
        /// </summary>
        public void Flash(FlashParts flashPart)
        {
            Flash(5, 150, flashPart);
        }

        /// <summary>
        /// Flashes FlashParts.Default, which the tick handler treats as the header.
        /// </summary>
        public void Flash(int flashAmount, int flashSpeed)
        {
            Flash(flashAmount, flashSpeed, FlashParts.Default);
        }

        /// <summary>
        /// Flashes the header through FlashParts.Default, 5 times at 150 ms per tick.
        /// </summary>
        public void Flash()
        {
            Flash(5, 150, FlashParts.Default);
        }

        #endregion Public Method

        #region Methods

        /// <summary>
        /// Runs one step of a flash: it flips the item's state, copies it to the part's flag and
        /// repaints. When the count is reached it ends the flash. Assume an item starts off with
        /// counter 0 and FlashAmount is 5. Odd ticks turn it on and raise the counter to 1 to 5,
        /// and even ticks turn it off. Tick 9 brings the counter to 5, so it ends. That gives four
        /// visible on-phases over about 1350 ms at 150 ms.
        /// </summary>
        private void MyFlashTimer_Tick(object sender, EventArgs e)
        {
            System.Windows.Forms.Timer MyFlashTimer = (System.Windows.Forms.Timer)sender;

            // Stopping first keeps ticks from piling up while the handler repaints. The timer is
            // started again only when the flash continues.
            MyFlashTimer.Stop();

            FlashItem MyItem = (FlashItem)MyFlashTimer.Tag;

            // The counter advances only on an off-to-on change, so FlashAmount counts on-phases,
            // not ticks.
            if (!(MyItem.FlashState))
            {
                MyItem.FlashState = true;

                MyItem.FlashCounter++;
            }
            else
            {
                MyItem.FlashState = false;
            }

            if (MyItem.FlashCounter < MyItem.FlashAmount)
            {
                switch (MyItem.FlashPart)
                {
                    // Default falls through to Header, so a plain Flash() flashes the header.
                    case FlashParts.Default:
                    case FlashParts.Header:
                        MyHeaderFlashState = MyItem.FlashState;
                        // DoRefresh is called after the flag changes, so the next OnPaint draws
                        // the new state.
                        DoRefresh();
                        break;
                    case FlashParts.Footer:
                        MyFooterFlashState = MyItem.FlashState;
                        DoRefresh();
                        break;
                }

                MyFlashTimer.Start();
            }
            else
            {
                // Ending any flash clears both flags, including the other part's flag if that part
                // is flashing too.
                MyHeaderFlashState = false;
                MyFooterFlashState = false;

                // Removing the item lets the same part be flashed again. The handler is then
                // detached and the timer disposed, because each timer serves only one flash.
                MyFlashItems.Remove(MyItem);

                MyFlashTimer.Tick -= new EventHandler(MyFlashTimer_Tick);
                MyFlashTimer.Dispose();
            }
        }

        #endregion Methods

        #endregion IFlash Members

        #region Hide properties

        #region Visible new properties

        /// <summary>
        /// Passes straight to the base, but is hidden from the property grid and not serialized.
        /// </summary>
        [
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
            Browsable(false)
        ]
        public override ImageLayout BackgroundImageLayout
        {
            get
            {
                return base.BackgroundImageLayout;
            }
            set
            {
                base.BackgroundImageLayout = value;
            }
        }

        /// <summary>
        /// Hidden and not serialized because OnMouseMove keeps setting Cursor from the button and
        /// style cursors.
        /// </summary>
        [
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
            Browsable(false)
        ]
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

        #endregion

        #region Hide original properties

        /// <summary>
        /// The getter always reports Transparent. The setter passes the given value to the base and
        /// then overwrites it with Transparent, so the base never keeps another color.
        /// </summary>
        [Browsable(false)]
        public override Color BackColor
        {
            get
            {
                return Color.Transparent;
            }
            set
            {
                base.BackColor = value;
                base.BackColor = Color.Transparent;
            }
        }

        /// <summary>
        /// Text, BackgroundImage, Font and ForeColor pass through to the base unchanged; they are
        /// only hidden from the property grid.
        /// </summary>
        [Browsable(false)]
        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                base.Text = value;
            }
        }

        [Browsable(false)]
        public override Image BackgroundImage
        {
            get
            {
                return base.BackgroundImage;
            }
            set
            {
                base.BackgroundImage = value;
            }
        }

        [Browsable(false)]
        public override Font Font
        {
            get
            {
                return base.Font;
            }
            set
            {
                base.Font = value;
            }
        }

        [Browsable(false)]
        public override Color ForeColor
        {
            get
            {
                return base.ForeColor;
            }
            set
            {
                base.ForeColor = value;
            }
        }

        #endregion

        #endregion

        #region Public property infos

        #region Appearance

        /// <summary>
        /// Reads and writes the header style's TextStyle.Text. It is not serialized on its own
        /// because HeaderStyle is serialized by content.
        /// </summary>
        [
            Localizable(true),
            Category("Appearance"),
            Description("Indicates the Text of the Header part."),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public string HeaderText
        {
            get
            {
                return PHeaderStyle.TextStyle.Text;
            }
            set
            {
                PHeaderStyle.TextStyle.Text = value;
            }
        }

        /// <summary>
        /// Reads and writes the footer style's TextStyle.Text. Like HeaderText, it is not
        /// serialized separately.
        /// </summary>
        [
            Localizable(true),
            Category("Appearance"),
            Description("Indicates the Text of the Footer part."),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)
        ]
        public string FooterText
        {
            get
            {
                return PFooterStyle.TextStyle.Text;
            }
            set
            {
                PFooterStyle.TextStyle.Text = value;
            }
        }

        /// <summary>
        /// Serialized by content. Assigning a new style links it back to this control and repaints;
        /// a null value throws at the Parent assignment.
        /// </summary>
        [
            Category("Appearance"),
            Description("Indicates the HeaderStyle of the control."),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public HeaderStyle HeaderStyle
        {
            get
            {
                return PHeaderStyle;
            }
            set
            {
                PHeaderStyle = value;
                PHeaderStyle.Parent = this;
                Refresh();
            }
        }

        /// <summary>
        /// Designer serialization hook: the header style is written only when IsDefault is false.
        /// </summary>
        public bool ShouldSerializeHeaderStyle()
        {
            return (!PHeaderStyle.IsDefault);
        }

        [
            Category("Appearance"),
            Description("Indicates the FooterStyle of the control."),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public HeaderStyle FooterStyle
        {
            get
            {
                return PFooterStyle;
            }
            set
            {
                PFooterStyle = value;
                PFooterStyle.Parent = this;
                Refresh();
            }
        }

        /// <summary>
        /// Designer hook for FooterStyle, following the same rule as ShouldSerializeHeaderStyle.
        /// </summary>
        public bool ShouldSerializeFooterStyle()
        {
            return (!PFooterStyle.IsDefault);
        }

        [
            Category("Appearance"),
            Description("Indicates the ContainerStyle of the control."),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public ContainerStyle ContainerStyle
        {
            get
            {
                return PContainerStyle;
            }
            set
            {
                PContainerStyle = value;
                PContainerStyle.Parent = this;
                Refresh();
            }
        }

        /// <summary>
        /// Designer hook for ContainerStyle, following the same rule.
        /// </summary>
        public bool ShouldSerializeContainerStyle()
        {
            return (!PContainerStyle.IsDefault);
        }

        /// <summary>
        /// Collapsing keeps the current width and shrinks the height to the header's height.
        /// Expanding restores the saved size. For example, 300x300 with a 25-pixel header collapses
        /// to 300x25, and expanding returns to 300x300.
        /// </summary>
        [Browsable(false)]
        public bool Expanded
        {
            get
            {
                return PExpanded;
            }
            set
            {
                // The setter does nothing if the value is unchanged or the header is hidden,
                // because a collapsed panel keeps only its header.
                if (PExpanded == value || !PHeaderStyle.Visible)
                    return;

                PExpanded = value;

                if (PExpanded)
                {
                    // PExpanded is already true at this point, so the Size setter accepts the
                    // saved size.
                    Size = MyExpandedSize;
                    MyExpandedSize = Size.Empty;
                }
                else
                {
                    MyExpandedSize = Size;
                    // base.Size is used because PExpanded is already false, and the new Size
                    // setter would ignore this change.
                    base.Size = new Size(Width, PHeaderStyle.Height);
                }
            }
        }


        /// <summary>
        /// Hides Control.Size, so it applies only through references typed as this class or a
        /// subclass. Code using a plain Control reference resizes the panel even while it is
        /// collapsed.
        /// </summary>
        public new Size Size
        {
            get
            {
                return base.Size;
            }
            set
            {
                // only allow size changes when expanded

                if (PExpanded)
                    base.Size = value;
            }
        }

        #endregion Layout

        #region Private Member

        /// <summary>
        /// Tests a point against the last painted border outline; it returns false once Dispose has
        /// cleared the path.
        /// </summary>
        private bool CheckPointInPath(int MyX, int MyY)
        {
            if (MyGraphicsPath == null)
                return false;

            if (MyGraphicsPath.IsVisible(MyX, MyY))
                return true;

            return false;
        }

        #endregion

        #endregion

        #region Event Handler

        #region Mouse Event

        /// <summary>
        /// Picks the cursor for the band under the mouse. The footer band at the bottom is checked
        /// first, and only while expanded; then the header band at the top; everything else counts
        /// as container. In a band, the first enabled button under the pointer supplies the cursor;
        /// otherwise the band's style cursor is used and the drop-down button is cleared. With
        /// Height 100, a 20-pixel footer and a 25-pixel header, Y from 81 to 99 is footer and Y
        /// below 25 is header.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            bool MouseOverMyCustomizedRegion = false;

            Point MyCursorPositon = new Point(e.X, e.Y);

            // allow base to check events so tooltip can show

            base.OnMouseMove(e);

            // footer

            if (PFooterStyle.Visible && PExpanded && e.Y > (this.Height - PFooterStyle.Height))
            {
                foreach (HeaderButton MyButton in PFooterStyle.ButtonStyle.Buttons)
                {
                    if (MyButton.Enabled)
                    {
                        switch (MyButton.VisualStyle)
                        {
                            case EditorButtonVisualStyles.System:
                                // System-style buttons are hit-tested by their rectangle. The
                                // other styles use the button's own GraphicsPath, so their rounded
                                // corners do not count as hits.
                                if (MyButton.MyButtonRectangle.Contains(MyCursorPositon))
                                {
                                    Cursor = MyButton.Cursor;
                                    MouseOverMyCustomizedRegion = true;
                                }
                                break;
                            case EditorButtonVisualStyles.Office2007:
                            case EditorButtonVisualStyles.Office2003:
                            case EditorButtonVisualStyles.Custom:
                                if (MyButton.MyGraphicsPath.IsVisible(MyCursorPositon))
                                {
                                    Cursor = MyButton.Cursor;
                                    MouseOverMyCustomizedRegion = true;
                                }
                                break;
                        }
                    }

                    // Only the first matching button sets the cursor, even if buttons overlap.
                    if (MouseOverMyCustomizedRegion)
                        break;
                }

                if (!(MouseOverMyCustomizedRegion))
                {
                    Cursor = PFooterStyle.Cursor;

                    // reset dropdown button
                    if (MyDropDownButton != null)
                    {
                        MyDropDownButton = null;
                    }
                }
            }
            else if (PHeaderStyle.Visible && e.Y < PHeaderStyle.Height)
            {
                // headers

                foreach (HeaderButton MyButton in PHeaderStyle.ButtonStyle.Buttons)
                {
                    if (MyButton.Enabled)
                    {
                        switch (MyButton.VisualStyle)
                        {
                            case EditorButtonVisualStyles.System:
                                if (MyButton.MyButtonRectangle.Contains(MyCursorPositon))
                                {
                                    Cursor = MyButton.Cursor;
                                    MouseOverMyCustomizedRegion = true;
                                }
                                break;
                            case EditorButtonVisualStyles.Office2003:
                            case EditorButtonVisualStyles.Office2007:
                            case EditorButtonVisualStyles.Custom:
                                if (MyButton.MyGraphicsPath.IsVisible(MyCursorPositon))
                                {
                                    Cursor = MyButton.Cursor;
                                    MouseOverMyCustomizedRegion = true;
                                }
                                break;
                        }
                    }

                    if (MouseOverMyCustomizedRegion)
                        break;
                }

                if (!(MouseOverMyCustomizedRegion))
                {
                    //' no cursor was found check default.

                    Cursor = PHeaderStyle.Cursor;


                    // reset dropdown button
                    if (MyDropDownButton != null)
                    {
                        MyDropDownButton = null;
                    }
                }
            }
            else
            {
                // The container cursor applies anywhere outside the header and footer bands,
                // including everywhere when both strips are hidden.
                Cursor = PContainerStyle.Cursor;


                if (MyDropDownButton != null)
                {
                    MyDropDownButton = null;
                }
            }

            // The hover and pressed update runs for all header buttons on every move, whichever
            // band the pointer is in, so buttons the pointer has left return to Default.
            if (PHeaderStyle.Visible && PHeaderStyle.Visible)
            {
                CheckMouseMove(PHeaderStyle.ButtonStyle.Buttons, MyCursorPositon, e);
            }

            // Footer buttons are checked whenever the footer is visible, even while collapsed.
            // Their rectangles are then the ones from the last expanded paint.
            if (PFooterStyle.Visible && PFooterStyle.Visible)
            {
                CheckMouseMove(PFooterStyle.ButtonStyle.Buttons, MyCursorPositon, e);
            }
        }

        /// <summary>
        /// Updates each enabled button's visual state from the pointer. Over a button, it becomes
        /// Hover with no mouse button held, or Pressed with the left button held, and only that
        /// button's rectangle is invalidated. Off a button, any non-Default state goes back to
        /// Default and its tooltip is hidden. Disabled buttons keep whatever state they had.
        /// </summary>
        private void CheckMouseMove(HeaderButtonCollection MyButtonCollection, Point MyCursorPosition, MouseEventArgs e)
        {
            foreach (HeaderButton MyButton in MyButtonCollection)
            {
                if (MyButton.Enabled)
                {
                    switch (MyButton.VisualStyle)
                    {
                        case EditorButtonVisualStyles.System:
                            if (MyButton.MyButtonRectangle.Contains(MyCursorPosition))
                            {
                                // state change
                                if (MyButton.MyControlState != ControlStates.Hover && e.Button == MouseButtons.None)
                                {
                                    MyButton.MyControlState = ControlStates.Hover;
                                    Invalidate(MyButton.MyButtonRectangle);
                                }
                                else if (MyButton.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left)
                                {
                                    MyButton.MyControlState = ControlStates.Pressed;
                                    Invalidate(MyButton.MyButtonRectangle);
                                }

                                // show tool tip if not already shown

                                if (MyLastToolTipButton != MyButton)
                                {
                                    ShowToolTip(MyButton, e.Location);
                                }
                            }
                            else if (MyButton.MyControlState != ControlStates.Default)
                            {
                                MyButton.MyControlState = ControlStates.Default;
                                Invalidate(MyButton.MyButtonRectangle);

                                // hide tooltip

                                HideToolTip(MyButton);
                            }
                            break;
                        case EditorButtonVisualStyles.Office2003:
                        case EditorButtonVisualStyles.Office2007:
                        case EditorButtonVisualStyles.Custom:
                            if (MyButton.MyGraphicsPath.IsVisible(MyCursorPosition))
                            {
                                if (MyButton.MyControlState != ControlStates.Hover && e.Button == MouseButtons.None)
                                {
                                    MyButton.MyControlState = ControlStates.Hover;
                                    Invalidate(MyButton.MyButtonRectangle);
                                }
                                else if (MyButton.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left)
                                {
                                    MyButton.MyControlState = ControlStates.Pressed;
                                    Invalidate(MyButton.MyButtonRectangle);
                                }

                                // show tool tip if not already shown
                                if (MyLastToolTipButton != MyButton)
                                {
                                    ShowToolTip(MyButton, e.Location);
                                }
                            }
                            else if (MyButton.MyControlState != ControlStates.Default)
                            {
                                MyButton.MyControlState = ControlStates.Default;
                                Invalidate(MyButton.MyButtonRectangle);

                                // hide tooltip

                                HideToolTip(MyButton);
                            }
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Shows the first non-default rich tooltip found among the button's tooltip extenders, at
        /// the mouse position converted to screen coordinates. If none is found,
        /// MyLastToolTipButton is unchanged, so the next move over a new button tries again.
        /// </summary>
        private void ShowToolTip(HeaderButton MyButton, Point MyLocation)
        {
            // find the tool tip
            KRichToolTipItem MyRichToolTipItem;

            foreach (KRichToolTip MyRichToolTip in MyButton.MyRichToolTipExtenders)
            {
                MyRichToolTipItem = MyRichToolTip.GetRichToolTip(MyButton);

                if (!MyRichToolTipItem.IsDefault)
                {
                    MyRichToolTipItem.ShowWithDelay(this.PointToScreen(MyLocation));

                    MyLastToolTipButton = MyButton;

                    break;
                }
            }
        }

        /// <summary>
        /// Hides the first non-default rich tooltip among the button's extenders and clears
        /// MyLastToolTipButton. If the button has none, nothing changes.
        /// </summary>
        private void HideToolTip(HeaderButton MyButton)
        {
            // find the tool tip

            KRichToolTipItem MyRichToolTipItem;
            foreach (KRichToolTip MyRichToolTip in MyButton.MyRichToolTipExtenders)
            {
                MyRichToolTipItem = MyRichToolTip.GetRichToolTip(MyButton);

                if (!MyRichToolTipItem.IsDefault)
                {
                    MyRichToolTipItem.Hide();
                    MyLastToolTipButton = null;
                    break;
                }
            }
        }

        /// <summary>
        /// Returns every header button, and every footer button while expanded, from Hover or
        /// Pressed to Default and hides their tooltips. Disabled buttons are included.
        /// </summary>
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);

            // While a drop-down is open, the pointer has left for the popup. Button states are
            // kept so the drop-down button stays drawn as pressed.
            if (MyDropDownButton != null)
                return;

            // reset header buttons

            if (PHeaderStyle.Visible)
            {
                foreach (HeaderButton MyButton in PHeaderStyle.ButtonStyle.Buttons)
                {
                    if (MyButton.MyControlState == ControlStates.Hover || MyButton.MyControlState == ControlStates.Pressed)
                    {
                        MyButton.MyControlState = ControlStates.Default;
                        Invalidate(MyButton.MyButtonRectangle);
                    }

                    // hide tooltip

                    HideToolTip(MyButton);
                }
            }


            // footer buttons


            if (PFooterStyle.Visible && PExpanded)
            {
                foreach (HeaderButton MyButton in PFooterStyle.ButtonStyle.Buttons)
                {
                    if (MyButton.MyControlState == ControlStates.Hover || MyButton.MyControlState == ControlStates.Pressed)
                    {
                        MyButton.MyControlState = ControlStates.Default;
                        Invalidate(MyButton.MyButtonRectangle);
                    }

                    // hide tooltip

                    HideToolTip(MyButton);
                }
            }
        }

        /// <summary>
        /// Only the left button counts. Header buttons are checked before footer buttons, and
        /// footer buttons only while expanded. The click event is raised on press, not on release.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);

            Point MyCursorPosition = new Point(e.X, e.Y);

            if (e.Button == MouseButtons.Left)
            {
                // header click

                if (PHeaderStyle.Visible)
                {
                    CheckMouseDown(PHeaderStyle.ButtonStyle.Buttons, MyCursorPosition, true);
                }

                // footer click

                if (PFooterStyle.Visible && PExpanded)
                {
                    CheckMouseDown(PFooterStyle.ButtonStyle.Buttons, MyCursorPosition, false);
                }
            }
        }

        /// <summary>
        /// Raises the click for each enabled button under the pointer that is not already Pressed,
        /// marking it Pressed first. The loop does not stop at the first hit, so overlapping
        /// buttons could each raise a click.
        /// </summary>
        private void CheckMouseDown(HeaderButtonCollection MyButtonCollection, Point MyCursorPosition, bool Header)
        {
            foreach (HeaderButton MyButton in MyButtonCollection)
            {
                if (MyButton.Enabled)
                {
                    switch (MyButton.VisualStyle)
                    {
                        case EditorButtonVisualStyles.System:
                            if (MyButton.MyButtonRectangle.Contains(MyCursorPosition) && MyButton.MyControlState != ControlStates.Pressed)
                            {
                                MyButton.MyControlState = ControlStates.Pressed;
                                Invalidate(MyButton.MyButtonRectangle);

                                if (Header)
                                {
                                    OnHeaderButtonClick(new HeaderButtonClickEventArgs(MyButton));
                                }
                                else
                                {
                                    OnFooterButtonClick(new HeaderButtonClickEventArgs(MyButton));
                                }
                            }
                            break;
                        case EditorButtonVisualStyles.Office2003:
                        case EditorButtonVisualStyles.Office2007:
                        case EditorButtonVisualStyles.Custom:
                            if (MyButton.MyGraphicsPath.IsVisible(MyCursorPosition) && MyButton.MyControlState != ControlStates.Pressed)
                            {
                                MyButton.MyControlState = ControlStates.Pressed;
                                Invalidate(MyButton.MyButtonRectangle);

                                if (Header)
                                {
                                    OnHeaderButtonClick(new HeaderButtonClickEventArgs(MyButton));
                                }
                                else
                                {
                                    OnFooterButtonClick(new HeaderButtonClickEventArgs(MyButton));
                                }
                            }
                            break;
                    }
                }
            }
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);

            // Entering the control clears any recorded drop-down button, so the next click on it
            // opens the popup again instead of only clearing.
            if (MyDropDownButton != null)
                MyDropDownButton = null;

            if ((this.Parent != null))
            {
                MyOldCursor = Parent.Cursor;
            }
            else
            {
                MyOldCursor = Cursor;
            }
        }

        /// <summary>
        /// Hides the tooltip, then lets ProcessButtonAction act first. HeaderButtonClick fires only
        /// if no drop-down handled the click. Expand/collapse buttons and drop-down buttons with
        /// nothing attached still raise the event.
        /// </summary>
        protected virtual void OnHeaderButtonClick(HeaderButtonClickEventArgs e)
        {
            HideToolTip(e.HeaderButton);

            if (!(ProcessButtonAction(e.HeaderButton)))
            {
                if ((HeaderButtonClick != null))
                    HeaderButtonClick(this, e);
            }
        }

        /// <summary>
        /// Same flow as OnHeaderButtonClick, but raises FooterButtonClick.
        /// </summary>
        protected virtual void OnFooterButtonClick(HeaderButtonClickEventArgs e)
        {
            HideToolTip(e.HeaderButton);

            if (!(ProcessButtonAction(e.HeaderButton)))
            {
                if ((FooterButtonClick != null))
                    FooterButtonClick(this, e);
            }
        }

        #endregion

        #region Paint

        /// <summary>
        ///     Paints the background of the control.
        /// </summary>
        /// <param name="e">A PaintEventArgs that contains information about the control to paint.</param>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
            // paint the background only if any part is transparent or the border is not rectangular

            if ((PContainerStyle.BackgroundStyle.PaintType == PaintTypes.Transparent
                    || PHeaderStyle.BackgroundStyle.PaintType == PaintTypes.Transparent
                    || PFooterStyle.BackgroundStyle.PaintType == PaintTypes.Transparent
                    || PContainerStyle.BorderStyle.BorderShape.BottomLeft != BorderShapes.Rectangle
                    || PContainerStyle.BorderStyle.BorderShape.BottomRight != BorderShapes.Rectangle
                    || PContainerStyle.BorderStyle.BorderShape.TopLeft != BorderShapes.Rectangle
                    || PContainerStyle.BorderStyle.BorderShape.TopRight != BorderShapes.Rectangle))
            {
                // The base background is painted only when some part is transparent or a container
                // corner is not rectangular. Otherwise OnPaint covers the whole client area and
                // the extra erase is skipped.
                base.OnPaintBackground(e);
            }
        }

        /// <summary>
        ///     Paints the control.
        /// </summary>
        /// <param name="e">A PaintEventArgs that contains information about the control to paint.</param>
        protected override void OnPaint(PaintEventArgs e)
        {
            // MyHeaderBottom becomes the top of the container band. MyExpandedHeight becomes the
            // container band's height after the header, and the footer while expanded, are
            // subtracted.
            int MyHeaderBottom = 0;
            int MyExpandedHeight = Height;
            int MyContainerHeight = Height;

            // Height of the outer rectangle passed to the border. With no border it starts one
            // pixel taller, then it is lowered to the header height and then the footer height
            // when those are smaller. For example, Height 300 with no border gives 301, a visible
            // 25-pixel header makes it 25, and a visible 20-pixel footer makes it 20.
            if (PContainerStyle.BorderStyle.BorderType == BorderTypes.None)
            {
                MyContainerHeight = Height + 1;
            }
            else
            {
                MyContainerHeight = Height;
            }

            // make sure header and footer do not go over container if header style or margin is too large

            if (PHeaderStyle.Visible && PHeaderStyle.Height < MyContainerHeight)
                MyContainerHeight = PHeaderStyle.Height;

            if (PFooterStyle.Visible && PFooterStyle.Height < MyContainerHeight)
                MyContainerHeight = PFooterStyle.Height;

            Rectangle MyOutterRectangle = new Rectangle(0, 0, Width, MyContainerHeight);
            MyGraphicsPath.Reset();

            // The outline is rebuilt from the full client rectangle and the outer rectangle. All
            // background painting below fills this one path, clipped to each part's band.
            MyGraphicsPath = PContainerStyle.BorderStyle.GetGraphicsPath(new Rectangle(0, 0, Width, Height), MyOutterRectangle);

            // Scratch border shared by header and footer. Its corner shapes are reset for each
            // strip: rounded container corners on the outer edge, square corners where the strip
            // meets the container. It is used only for inner rectangles and button insets.
            BorderStyle MyHeaderFooterBorder = new BorderStyle();

            // check if header and footer are visible to determine the part that belongs to the container only

            if (PHeaderStyle.Visible)
            {
                // The header always takes its height off the container band when it is visible.
                MyHeaderBottom = PHeaderStyle.Height;

                MyExpandedHeight -= MyHeaderBottom;
            }

            Rectangle MyHeaderRectangle;
            Rectangle MyHeaderInnerRectangle;
            Size MyHeaderButtonsMaxSize;
            Size MyHeaderButtonContentSize;
            Size MyHeaderButtonSize;
            RelationItemsRectangles MyHeaderRelationRectangres;

            // header

            if (PHeaderStyle.Visible && PHeaderStyle.Height > 0)
            {
                // The header is laid out and painted only when the clip touches its band. Button
                // rectangles therefore keep their last painted values until the header is
                // repainted.
                if (e.ClipRectangle.IntersectsWith(new Rectangle(0, 0, Width, PHeaderStyle.Height)))
                {
                    MyHeaderRectangle = new Rectangle(0, 0, Width, PHeaderStyle.Height);
                    // The clip keeps the shared path's fill inside the header band.
                    e.Graphics.SetClip(MyHeaderRectangle);

                    MyHeaderFooterBorder.BorderShape.BottomLeft = BorderShapes.Rectangle;
                    MyHeaderFooterBorder.BorderShape.BottomRight = BorderShapes.Rectangle;
                    MyHeaderFooterBorder.BorderShape.TopLeft = PContainerStyle.BorderStyle.BorderShape.TopLeft;
                    MyHeaderFooterBorder.BorderShape.TopRight = PContainerStyle.BorderStyle.BorderShape.TopRight;

                    MyHeaderFooterBorder.EdgeRadius = PContainerStyle.BorderStyle.EdgeRadius;

                    MyHeaderInnerRectangle = MyHeaderFooterBorder.GetInnerRectangle(MyHeaderRectangle);

                    // While flashing, FlashStyle is painted even if the normal background is
                    // transparent. Office2007 uses the Flash state, Office2003 uses Hover colors
                    // from its scheme, and other styles use a plain path fill.
                    if (MyHeaderFlashState)
                    {
                        if (PHeaderStyle.VisualStyle == ControlVisualStyles.Office2007)
                        {
                            PHeaderStyle.FlashStyle.PaintOffice2007BackgroundPath(e.Graphics, MyHeaderRectangle, MyGraphicsPath, PHeaderStyle.Office2007Scheme, Office2007BackgroundItem.PanelHeader, ControlStates.Flash, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                        else if (PHeaderStyle.VisualStyle == ControlVisualStyles.Office2003)
                        {
                            PHeaderStyle.FlashStyle.PaintOffice2003Path(e.Graphics, MyHeaderRectangle, MyGraphicsPath, PHeaderStyle.Office2003Scheme, ControlStates.Hover, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                        else
                        {
                            PHeaderStyle.FlashStyle.PaintPath(e.Graphics, MyGraphicsPath, MyHeaderRectangle, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                    }
                    else
                    {
                        // Office schemes are used only when the background is not transparent. A
                        // transparent background falls through to PaintPath with the style's own
                        // settings.
                        if (PHeaderStyle.VisualStyle == ControlVisualStyles.Office2007 && PHeaderStyle.BackgroundStyle.PaintType != PaintTypes.Transparent)
                        {
                            PHeaderStyle.BackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, MyHeaderRectangle, MyGraphicsPath, PHeaderStyle.Office2007Scheme, Office2007BackgroundItem.PanelHeader, ControlStates.Default, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                        else if (PHeaderStyle.VisualStyle == ControlVisualStyles.Office2003 && PHeaderStyle.BackgroundStyle.PaintType != PaintTypes.Transparent)
                        {
                            PHeaderStyle.BackgroundStyle.PaintOffice2003Path(e.Graphics, MyHeaderRectangle, MyGraphicsPath, PHeaderStyle.Office2003Scheme, ControlStates.Default, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                        else
                        {
                            PHeaderStyle.BackgroundStyle.PaintPath(e.Graphics, MyGraphicsPath, MyHeaderRectangle, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                    }

                    //paint header image => use the inner rectangle to not to paint image inside footer/header border

                    PHeaderStyle.BackgroundImageStyle.Paint(e.Graphics, MyHeaderInnerRectangle, RightToLeft, e.ClipRectangle);

                    // paint header buttons

                    MyHeaderButtonsMaxSize = Size.Empty;

                    // The button height is ButtonSize.Height when positive and smaller than the
                    // inner height, otherwise the full inner height.
                    if (PHeaderStyle.ButtonStyle.ButtonSize.Height > 0)
                    {
                        if (MyHeaderInnerRectangle.Height > PHeaderStyle.ButtonStyle.ButtonSize.Height)
                        {
                            MyHeaderButtonsMaxSize.Height = PHeaderStyle.ButtonStyle.ButtonSize.Height;
                        }
                        else
                        {
                            MyHeaderButtonsMaxSize.Height = MyHeaderInnerRectangle.Height;
                        }
                    }
                    else
                    {
                        MyHeaderButtonsMaxSize.Height = MyHeaderInnerRectangle.Height;
                    }

                    // The width is ButtonSize.Width, or ButtonWidth when that is not positive,
                    // capped by the inner height. With an inner height of 21 and ButtonSize 0x0,
                    // buttons start at 16x21.
                    if (PHeaderStyle.ButtonStyle.ButtonSize.Width > 0)
                    {
                        if (MyHeaderInnerRectangle.Height > PHeaderStyle.ButtonStyle.ButtonSize.Width)
                        {
                            MyHeaderButtonsMaxSize.Width = PHeaderStyle.ButtonStyle.ButtonSize.Width;
                        }
                        else
                        {
                            MyHeaderButtonsMaxSize.Width = MyHeaderInnerRectangle.Height;
                        }
                    }
                    else
                    {
                        if (MyHeaderInnerRectangle.Height > ButtonWidth)
                        {
                            MyHeaderButtonsMaxSize.Width = ButtonWidth;
                        }
                        else
                        {
                            MyHeaderButtonsMaxSize.Width = MyHeaderInnerRectangle.Height;
                        }
                    }

                    foreach (HeaderButton MyButton in PHeaderStyle.ButtonStyle.Buttons)
                    {
                        // calculate the content size (to preserve TextStyle.Font enlargement effect if width is total height)

                        MyHeaderButtonContentSize = MyButton.TextStyle.CalculateTextImageContentSize(e.Graphics, MyButton.ForegroundImageStyle.RealImageSize, RightToLeft);

                        // For buttons with text, the scratch border's horizontal inset on a
                        // max-size button is added to the content width. For example, max width 16
                        // with inner width 12 adds 4, so text fits inside the button border.
                        if (MyButton.Text.Trim() != string.Empty)
                        {
                            MyHeaderButtonContentSize.Width += MyHeaderButtonsMaxSize.Width - MyHeaderFooterBorder.GetInnerRectangle(new Rectangle(Point.Empty, MyHeaderButtonsMaxSize), MyHeaderInnerRectangle).Width;
                        }

                        // adjust values

                        MyHeaderButtonSize = new Size(MyHeaderButtonsMaxSize.Width, MyHeaderButtonsMaxSize.Height);

                        // Only Normal buttons widen to fit their content; other types keep the
                        // fixed width.
                        if (MyButton.ButtonType == HeaderButtonTypes.Normal && MyHeaderButtonSize.Width < MyHeaderButtonContentSize.Width)
                        {
                            MyHeaderButtonSize.Width = MyHeaderButtonContentSize.Width;
                        }

                        // RtlTranslateLeftRight flips the alignment in right-to-left layouts. For
                        // right alignment, buttons are placed from the right edge inward, so the
                        // first button in the collection is rightmost. With an inner rectangle at
                        // X 2, width 296, 16-wide buttons and gap 2, the first button starts at X
                        // 282, the inner width drops to 278, and the second starts at X 264.
                        if (RtlTranslateLeftRight(PHeaderStyle.ButtonStyle.ButtonAlignment) == LeftRightAlignment.Right)
                        {
                            // Vertical centering is (inner height minus button height) / 2 plus
                            // inner top. For a 21-high button in a 21-high inner rectangle at Y 2,
                            // the button sits at Y 2.
                            MyButton.MyButtonRectangle = new Rectangle(MyHeaderInnerRectangle.Right - MyHeaderButtonSize.Width, (MyHeaderInnerRectangle.Height - MyHeaderButtonSize.Height) / 2 + MyHeaderInnerRectangle.Top, MyHeaderButtonSize.Width, MyHeaderButtonSize.Height);
                            MyHeaderInnerRectangle.Width -= MyHeaderButtonSize.Width + PHeaderStyle.ButtonStyle.ButtonGap;
                        }
                        else
                        {
                            MyButton.MyButtonRectangle = new Rectangle(MyHeaderInnerRectangle.Left, (MyHeaderInnerRectangle.Height - MyHeaderButtonSize.Height) / 2 + MyHeaderInnerRectangle.Top, MyHeaderButtonSize.Width, MyHeaderButtonSize.Height);
                            // For left alignment, each button takes space from the left edge, and
                            // the inner rectangle's left edge moves right by the button width plus
                            // the gap.
                            MyHeaderInnerRectangle = new Rectangle(MyHeaderInnerRectangle.Left + MyHeaderButtonSize.Width + PHeaderStyle.ButtonStyle.ButtonGap, MyHeaderInnerRectangle.Top, MyHeaderInnerRectangle.Width - MyHeaderButtonSize.Width - PHeaderStyle.ButtonStyle.ButtonGap, MyHeaderInnerRectangle.Height);
                        }
                    }

                    // header inner text rectangle



                    MyHeaderRelationRectangres = PHeaderStyle.TextStyle.CalculateTextImageItemRectangle(e.Graphics, PHeaderStyle.TextStyle.Text, PHeaderStyle.ForegroundImageStyle.RealImageSize, MyHeaderInnerRectangle, RightToLeft, PHeaderStyle.ForegroundImageStyle.ImageAlign);
                    // Header text and image are laid out in whatever inner area the buttons left.
                    PHeaderStyle.ForegroundImageStyle.Paint(e.Graphics, MyHeaderRelationRectangres.ImageRectangle, RightToLeft);
                    PHeaderStyle.TextStyle.Paint(e.Graphics, MyHeaderRelationRectangres.TextRectangle, RightToLeft);


                    // The clip is reset so the footer and container are not limited to the header
                    // band.
                    e.Graphics.ResetClip();
                }
            }

            // footer

            if (PFooterStyle.Visible && PFooterStyle.Height > 0 && PExpanded)
            {
                // The footer height comes off the container band whenever the footer shows, even
                // when the footer itself is outside the clip. A collapsed panel keeps no footer.
                MyExpandedHeight -= PFooterStyle.Height;
            }

            if (PFooterStyle.Visible && PFooterStyle.Height > 0 && PExpanded)
            {
                // The footer band is the bottom PFooterStyle.Height pixels, painted only when the
                // clip reaches it.
                if (e.ClipRectangle.IntersectsWith(new Rectangle(0, Height - PFooterStyle.Height, Width, PFooterStyle.Height)))
                {
                    Rectangle MyFooterRectangle = new Rectangle(0, Height - PFooterStyle.Height, Width, PFooterStyle.Height);
                    e.Graphics.SetClip(MyFooterRectangle);

                    // The footer mirrors the header: bottom corners follow the container border,
                    // top corners are square.
                    MyHeaderFooterBorder.BorderShape.BottomLeft = PContainerStyle.BorderStyle.BorderShape.BottomLeft;
                    MyHeaderFooterBorder.BorderShape.BottomRight = PContainerStyle.BorderStyle.BorderShape.BottomRight;
                    MyHeaderFooterBorder.BorderShape.TopLeft = BorderShapes.Rectangle;
                    MyHeaderFooterBorder.BorderShape.TopRight = BorderShapes.Rectangle;

                    Rectangle MyFooterInnerRectangle = MyHeaderFooterBorder.GetInnerRectangle(MyFooterRectangle);
                    if (MyFooterFlashState)
                    {
                        if (PFooterStyle.VisualStyle == ControlVisualStyles.Office2007)
                        {
                            // The footer's Office2007 flash uses the same PanelHeader background
                            // item as the header.
                            PFooterStyle.FlashStyle.PaintOffice2007BackgroundPath(e.Graphics, MyFooterRectangle, MyGraphicsPath, PFooterStyle.Office2007Scheme, Office2007BackgroundItem.PanelHeader, ControlStates.Flash, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                        else if (PFooterStyle.VisualStyle == ControlVisualStyles.Office2003)
                        {
                            PFooterStyle.FlashStyle.PaintOffice2003Path(e.Graphics, MyFooterRectangle, MyGraphicsPath, PFooterStyle.Office2003Scheme, ControlStates.Hover, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                        else
                        {
                            PFooterStyle.FlashStyle.PaintPath(e.Graphics, MyGraphicsPath, MyFooterRectangle, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                    }
                    else
                    {
                        if (PFooterStyle.VisualStyle == ControlVisualStyles.Office2007 && PFooterStyle.BackgroundStyle.PaintType != PaintTypes.Transparent)
                        {
                            PFooterStyle.BackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, MyFooterRectangle, MyGraphicsPath, PFooterStyle.Office2007Scheme, Office2007BackgroundItem.PanelHeader, ControlStates.Default, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                        else if (PFooterStyle.VisualStyle == ControlVisualStyles.Office2003 && PFooterStyle.BackgroundStyle.PaintType != PaintTypes.Transparent)
                        {
                            PFooterStyle.BackgroundStyle.PaintOffice2003Path(e.Graphics, MyFooterRectangle, MyGraphicsPath, PFooterStyle.Office2003Scheme, ControlStates.Default, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                        else
                        {
                            PFooterStyle.BackgroundStyle.PaintPath(e.Graphics, MyGraphicsPath, MyFooterRectangle, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                        }
                    }

                    // The background image goes into the footer's border-free inner rectangle.
                    PFooterStyle.BackgroundImageStyle.Paint(e.Graphics, MyFooterInnerRectangle, RightToLeft, e.ClipRectangle);



                    // paint footer buttons

                    Size MyFooterButtonsMaxSize = Size.Empty;

                    // Footer button sizing and placement follow the same rules as the header's,
                    // using the footer's ButtonSize, ButtonWidth and alignment.
                    if (PFooterStyle.ButtonStyle.ButtonSize.Height > 0)
                    {
                        if (MyFooterInnerRectangle.Height > PFooterStyle.ButtonStyle.ButtonSize.Height)
                        {
                            MyFooterButtonsMaxSize.Height = PFooterStyle.ButtonStyle.ButtonSize.Height;
                        }
                        else
                        {
                            MyFooterButtonsMaxSize.Height = MyFooterInnerRectangle.Height;
                        }
                    }
                    else
                    {
                        MyFooterButtonsMaxSize.Height = MyFooterInnerRectangle.Height;
                    }

                    if (PFooterStyle.ButtonStyle.ButtonSize.Width > 0)
                    {
                        if (MyFooterInnerRectangle.Height > PFooterStyle.ButtonStyle.ButtonSize.Width)
                        {
                            MyFooterButtonsMaxSize.Width = PFooterStyle.ButtonStyle.ButtonSize.Width;
                        }
                        else
                        {
                            MyFooterButtonsMaxSize.Width = MyFooterInnerRectangle.Height;
                        }
                    }
                    else
                    {
                        if (MyFooterInnerRectangle.Height > ButtonWidth)
                        {
                            MyFooterButtonsMaxSize.Width = ButtonWidth;
                        }
                        else
                        {
                            MyFooterButtonsMaxSize.Width = MyFooterInnerRectangle.Height;
                        }
                    }

                    foreach (HeaderButton MyButton in PFooterStyle.ButtonStyle.Buttons)
                    {
                        // calculate the content size (to preserve TextStyle.Font enlargement effect if width is total height)

                        Size MyButtonContentSize = MyButton.TextStyle.CalculateTextImageContentSize(e.Graphics, MyButton.ForegroundImageStyle.RealImageSize, RightToLeft);

                        if (MyButton.Text.Trim() != string.Empty)
                        {
                            MyButtonContentSize.Width += MyFooterButtonsMaxSize.Width - MyHeaderFooterBorder.GetInnerRectangle(new Rectangle(Point.Empty, MyFooterButtonsMaxSize), MyFooterInnerRectangle).Width;
                        }

                        Size MyCurrentButtonSize = new Size(MyFooterButtonsMaxSize.Width, MyFooterButtonsMaxSize.Height);

                        if (MyButton.ButtonType == HeaderButtonTypes.Normal && MyCurrentButtonSize.Width < MyButtonContentSize.Width)
                        {
                            MyCurrentButtonSize.Width = MyButtonContentSize.Width;
                        }

                        if (RtlTranslateLeftRight(PFooterStyle.ButtonStyle.ButtonAlignment) == LeftRightAlignment.Right)
                        {
                            MyButton.MyButtonRectangle = new Rectangle(MyFooterInnerRectangle.Right - MyCurrentButtonSize.Width, (MyFooterInnerRectangle.Height - MyCurrentButtonSize.Height) / 2 + MyFooterInnerRectangle.Top, MyCurrentButtonSize.Width, MyCurrentButtonSize.Height);
                            MyFooterInnerRectangle.Width -= MyCurrentButtonSize.Width + PFooterStyle.ButtonStyle.ButtonGap;
                        }
                        else
                        {
                            MyButton.MyButtonRectangle = new Rectangle(MyFooterInnerRectangle.Left, (MyFooterInnerRectangle.Height - MyCurrentButtonSize.Height) / 2 + MyFooterInnerRectangle.Top, MyCurrentButtonSize.Width, MyCurrentButtonSize.Height);
                            MyFooterInnerRectangle = new Rectangle(MyFooterInnerRectangle.Left + MyCurrentButtonSize.Width + PFooterStyle.ButtonStyle.ButtonGap, MyFooterInnerRectangle.Top, MyFooterInnerRectangle.Width - MyCurrentButtonSize.Width - PFooterStyle.ButtonStyle.ButtonGap, MyFooterInnerRectangle.Height);
                        }
                    }

                    // footer inner text rectangle

                    if (!OnPaintFooterHint(e.Graphics, MyFooterInnerRectangle))
                    {
                        // Footer text and image are painted only if OnPaintFooterHint returned
                        // false, in the space the footer buttons left.
                        var MyFooterRelationRectangres = PFooterStyle.TextStyle.CalculateTextImageItemRectangle(e.Graphics, PFooterStyle.TextStyle.Text, PFooterStyle.ForegroundImageStyle.RealImageSize, MyFooterInnerRectangle, RightToLeft, PFooterStyle.ForegroundImageStyle.ImageAlign);
                        PFooterStyle.ForegroundImageStyle.Paint(e.Graphics, MyFooterRelationRectangres.ImageRectangle, RightToLeft);
                        PFooterStyle.TextStyle.Paint(e.Graphics, MyFooterRelationRectangres.TextRectangle, RightToLeft);
                    }
                    e.Graphics.ResetClip();
                }
            }

            // container

            if (MyExpandedHeight > 0)
            {
                // The container band is painted only if it has positive height, the panel is
                // expanded, and at least one of the two draw flags is set. With Height 300, a
                // 25-pixel header and a 20-pixel footer, the band is (0, 25, Width, 255).
                if (ShouldDrawContainerImage == true || ShouldDrawContainerBackground == true)
                {
                    if (PExpanded)
                    {
                        Rectangle MyInnerRectangle = new Rectangle(0, MyHeaderBottom, Width, MyExpandedHeight);
                        // The clip is set before the intersection test and reset afterwards either
                        // way.
                        e.Graphics.SetClip(MyInnerRectangle);

                        if (e.ClipRectangle.IntersectsWith(MyInnerRectangle))
                        {
                            if (ShouldDrawContainerBackground == true)
                            {
                                if (PContainerStyle.VisualStyle == ControlVisualStyles.Office2007 && PContainerStyle.BackgroundStyle.PaintType != PaintTypes.Transparent)
                                {
                                    PContainerStyle.BackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, MyInnerRectangle, MyGraphicsPath, PContainerStyle.Office2007Scheme, Office2007BackgroundItem.Container, ControlStates.Default, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                                }
                                else if (PContainerStyle.VisualStyle == ControlVisualStyles.Office2003 && PContainerStyle.BackgroundStyle.PaintType != PaintTypes.Transparent)
                                {
                                    PContainerStyle.BackgroundStyle.PaintOffice2003Path(e.Graphics, MyInnerRectangle, MyGraphicsPath, PContainerStyle.Office2003Scheme, ControlStates.Default, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                                }
                                else
                                {
                                    PContainerStyle.BackgroundStyle.PaintPath(e.Graphics, MyGraphicsPath, MyInnerRectangle, PContainerStyle.BorderStyle.BorderType == BorderTypes.None);
                                }
                            }

                            if (ShouldDrawContainerImage == true)
                            {
                                PContainerStyle.BackgroundImageStyle.Paint(e.Graphics, MyInnerRectangle, RightToLeft, e.ClipRectangle);
                            }
                        }
                        e.Graphics.ResetClip();
                    }
                }
            }

            // container border
            MyContainerInnerRectangle = PContainerStyle.BorderStyle.GetInnerRectangle(new Rectangle(0, 0, Width, Height), MyOutterRectangle);

            // The border is drawn after all fills so it lies on top. BorderTypes.None skips it.
            // Office2007 strokes the shared path; other styles draw from the client and outer
            // rectangles, with the Office2003 menu border color when that style is chosen.
            if (PContainerStyle.BorderStyle.BorderType != BorderTypes.None)
            {
                if (PContainerStyle.VisualStyle == ControlVisualStyles.Office2007)
                {
                    PContainerStyle.BorderStyle.PaintOffice2007WithGraphicsPath(e.Graphics, MyGraphicsPath, PContainerStyle.Office2007Scheme, ControlStates.Default);
                }
                else
                {
                    PContainerStyle.BorderStyle.Paint(e.Graphics, new Rectangle(0, 0, Width, Height), MyOutterRectangle, (PContainerStyle.VisualStyle == ControlVisualStyles.Office2003), Office2003BorderColors.MenuBorder);
                }
            }

            // buttons

            if (PFooterStyle.Visible && PExpanded)
            {
                // paint footer buttons
                foreach (HeaderButton MyButton in PFooterStyle.ButtonStyle.Buttons)
                {
                    // Buttons are drawn last, footer then header, and only where they meet the
                    // clip. Expanded is passed along to DrawButton.
                    if (MyButton.MyButtonRectangle.IntersectsWith(e.ClipRectangle))
                    {
                        MyButton.DrawButton(e.Graphics, RightToLeft, Expanded);
                    }
                }
            }

            if (PHeaderStyle.Visible)
            {
                foreach (HeaderButton MyButton in PHeaderStyle.ButtonStyle.Buttons)
                {
                    if (MyButton.MyButtonRectangle.IntersectsWith(e.ClipRectangle))
                    {
                        MyButton.DrawButton(e.Graphics, RightToLeft, Expanded);
                    }
                }
            }

            // Calling the base last raises the Paint event after the panel's own drawing, so
            // handlers draw on top.
            base.OnPaint(e);
        }

        /// <summary>
        /// Hook for derived panels to draw their own content in the footer text area. It gets the
        /// Graphics still clipped to the footer band and the inner rectangle left after the
        /// buttons. Returning true skips the footer's normal text and image.
        /// </summary>
        protected virtual bool OnPaintFooterHint(Graphics MyGraphics, Rectangle MyRectangle)
        {
            return false;
        }

        #endregion

        #region Change events

        // OVERRIDDEN FROM CONTROL
        protected override void OnSystemColorsChanged(EventArgs e)
        {
            // Each part's background image bitmap is rebuilt when system colors change, then the
            // base handles the event.
            PHeaderStyle.BackgroundImageStyle.RefreshBitmap();
            PFooterStyle.BackgroundImageStyle.RefreshBitmap();
            PContainerStyle.BackgroundImageStyle.RefreshBitmap();

            base.OnSystemColorsChanged(e);
        }

        /// <summary>
        /// Forwards to the OnPositionChild hook.
        /// </summary>
        private void HeaderChanged(object sender, EventArgs e)
        {
            OnPositionChild();
        }

        #endregion

        #region Drop down

        /// <summary>
        /// After the custom popup closes, the drop-down button goes to Hover if the cursor is still
        /// over it, otherwise Default. The container is then disposed and cleared, and the panel
        /// repaints. MyDropDownButton stays set, so an immediate click on the same button only
        /// clears it.
        /// </summary>
        private void MyDropDownContainer_DropDownClosed(object sender, EventArgs e)
        {
            if (MyDropDownButton != null)
            {
                Point MyClientPosition = PointToClient(Cursor.Position);

                if (MyDropDownButton.MyButtonRectangle.Contains(MyClientPosition))
                {
                    MyDropDownButton.MyControlState = ControlStates.Hover;
                }
                else
                {
                    MyDropDownButton.MyControlState = ControlStates.Default;
                }
            }

            MyDropDownContainer.Dispose();
            MyDropDownContainer = null;
            DoRefresh();
        }

        /// <summary>
        /// Same state restore as for the custom popup. The context menu strip belongs to the
        /// button, so it is not disposed here, and the repaint happens only when a drop-down button
        /// is recorded.
        /// </summary>
        private void MyDropDownContextMenuStrip_Closed(object sender, ToolStripDropDownClosedEventArgs e)
        {
            if (MyDropDownButton != null)
            {
                Point MyClientPosition = PointToClient(Cursor.Position);

                if (MyDropDownButton.MyButtonRectangle.Contains(MyClientPosition))
                {
                    MyDropDownButton.MyControlState = ControlStates.Hover;
                }
                else
                {
                    MyDropDownButton.MyControlState = ControlStates.Default;
                }

                DoRefresh();
            }
        }

        #endregion

        #endregion

        #region Process Methods

        /// <summary>
        /// Returns true only when a drop-down button handled the click; callers then suppress the
        /// public click event. Expand/collapse toggles Expanded but returns false.
        /// </summary>
        private bool ProcessButtonAction(HeaderButton headerButton)
        {
            bool HandledByDropDown = false;

            switch (headerButton.ButtonType)
            {
                case HeaderButtonTypes.DropDown:
                    // A second click on the button already recorded closes the toggle: it only
                    // clears the record and reports the click as handled.
                    if (MyDropDownButton != null && MyDropDownButton == headerButton)
                    {
                        MyDropDownButton = null;
                        HandledByDropDown = true;
                    }
                    else
                    {
                        MyDropDownButton = headerButton;

                        // If the button has neither a DropDownControl nor a context menu strip,
                        // nothing is shown. HandledByDropDown stays false, so the record is
                        // cleared below.
                        if ((MyDropDownButton.DropDownControl != null || MyDropDownButton.DropDownContextMenuStrip != null))
                        {
                            // reset the cursor of the KPanelControlBase (causes issues)

                            Cursor = PContainerStyle.Cursor;

                            HandledByDropDown = true;
                            LeftRightAlignment buttonAlignment = PHeaderStyle.ButtonStyle.ButtonAlignment;

                            // The alignment used for placement comes from the strip that owns the
                            // button: header by default, footer if the footer collection contains
                            // it.
                            if (PFooterStyle.ButtonStyle.Buttons.Contains(headerButton))
                            {
                                buttonAlignment = PFooterStyle.ButtonStyle.ButtonAlignment;
                            }

                            // calculate location
                            if (MyDropDownButton.DropDownControl != null)
                            {
                                Point MyLocation;

                                // Placement starts at the button's bottom-right corner in screen
                                // coordinates, then shifts left by the popup width or the button
                                // width. For a button from X 264 to 280, bottom 23, at a screen
                                // offset of (100, 100), the start is (380, 123). With
                                // DropDownAlignment Right and right-aligned buttons, a 200-wide
                                // popup goes to X 180, lining up its right edge with the button's.
                                // With left-aligned buttons it goes to X 364, starting at the
                                // button's left edge. DropDownAlignment Left swaps these two
                                // results.
                                MyLocation = PointToScreen(new Point(MyDropDownButton.MyButtonRectangle.Right, MyDropDownButton.MyButtonRectangle.Bottom));

                                if (MyDropDownButton.DropDownAlignment == LeftRightAlignment.Right)
                                {
                                    if (RtlTranslateLeftRight(buttonAlignment) == LeftRightAlignment.Right)
                                    {
                                        MyLocation = new Point(MyLocation.X - MyDropDownButton.DropDownControl.Width, MyLocation.Y);
                                    }
                                    else
                                    {
                                        MyLocation = new Point(MyLocation.X - MyDropDownButton.MyButtonRectangle.Width, MyLocation.Y);
                                    }
                                }
                                else
                                {
                                    if (RtlTranslateLeftRight(buttonAlignment) == LeftRightAlignment.Right)
                                    {
                                        MyLocation = new Point(MyLocation.X - MyDropDownButton.MyButtonRectangle.Width, MyLocation.Y);
                                    }
                                    else
                                    {
                                        MyLocation = new Point(MyLocation.X - MyDropDownButton.DropDownControl.Width, MyLocation.Y);
                                    }
                                }

                                // prepare custom container
                                MyDropDownContainer = new KDropDownContainer();

                                // Maps the button's shadow setting to the container's; Office2007
                                // becomes a rectangular shadow.
                                switch (MyDropDownButton.DropDownShadowType)
                                {
                                    case DropDownShadowTypes.None:
                                        MyDropDownContainer.ShadowType = DropDownShadowType.None;
                                        break;
                                    case DropDownShadowTypes.Office2007:
                                        MyDropDownContainer.ShadowType = DropDownShadowType.Rectangle;
                                        break;
                                    case DropDownShadowTypes.System:
                                        MyDropDownContainer.ShadowType = DropDownShadowType.System;
                                        break;
                                }

                                // check IRegionPath interface

                                if ((MyDropDownButton.DropDownControl.GetType().GetInterface("IRegionPath") != null))
                                {
                                    MyDropDownContainer.RegionPath = ((IRegionPath)(MyDropDownButton.DropDownControl)).RegionPath;
                                }

                                // The close handler is attached before showing, so the container
                                // is disposed and the button state restored when the popup closes.
                                MyDropDownContainer.DropDownClosed += new EventHandler(MyDropDownContainer_DropDownClosed);

                                // show drop down
                                MyDropDownContainer.ShowDropDown(MyDropDownButton.DropDownControl, MyLocation, 255);
                                // Focus moves to the hosted control after it is shown.
                                MyDropDownButton.DropDownControl.Focus();
                            }
                            else if (MyDropDownButton.DropDownContextMenuStrip != null)
                            {
                                Point MyLocation;

                                MyLocation = PointToScreen(new Point(MyDropDownButton.MyButtonRectangle.Right, MyDropDownButton.MyButtonRectangle.Bottom));

                                if (MyDropDownButton.DropDownAlignment == LeftRightAlignment.Right)
                                {
                                    if (RtlTranslateLeftRight(buttonAlignment) == LeftRightAlignment.Right)
                                    {
                                        MyLocation = new Point(MyLocation.X - MyDropDownButton.DropDownContextMenuStrip.Width, MyLocation.Y);
                                    }
                                    else
                                    {
                                        MyLocation = new Point(MyLocation.X - MyDropDownButton.MyButtonRectangle.Width, MyLocation.Y);
                                    }
                                }
                                else
                                {
                                    if (RtlTranslateLeftRight(buttonAlignment) == LeftRightAlignment.Right)
                                    {
                                        MyLocation = new Point(MyLocation.X - MyDropDownButton.MyButtonRectangle.Width, MyLocation.Y);
                                    }
                                    else
                                    {
                                        MyLocation = new Point(MyLocation.X - MyDropDownButton.DropDownContextMenuStrip.Width, MyLocation.Y);
                                    }
                                }


                                // The close handler restores the drop-down button's visual state
                                // when the menu closes.
                                MyDropDownButton.DropDownContextMenuStrip.Closed += new ToolStripDropDownClosedEventHandler(MyDropDownContextMenuStrip_Closed);

                                MyDropDownButton.DropDownContextMenuStrip.Show(MyLocation);
                            }
                        }
                    }
                    break;
                case HeaderButtonTypes.ExpandCollapse:
                    // Goes through the Expanded setter, so nothing happens while the header is
                    // hidden.
                    Expanded = !(Expanded);
                    break;
            }

            // Every click not handled by a drop-down clears the recorded drop-down button,
            // including one with nothing attached.
            if (!(HandledByDropDown))
            {
                MyDropDownButton = null;
            }

            return HandledByDropDown;
        }

        #endregion

        #region private and protected methods

        /// <summary>
        /// Empty hook for derived classes, called by HeaderChanged.
        /// </summary>
        internal virtual void OnPositionChild()
        {
        }

        #endregion
    }
}
