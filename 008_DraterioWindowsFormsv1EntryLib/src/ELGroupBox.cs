/*
 * Draws a group-box container with a body area and a caption area, each filled, given an image and
 * bordered through its own style object. OnPaint rebuilds two GraphicsPath fields, one for the
 * body and one for the caption. Cursor switching, click routing and RegionPath all read those
 * paths, so they reflect the most recent paint. Flash starts a WinForms timer per flashing part;
 * its tick handler toggles the caption flash state that OnPaint reads. When AutoPadding is on,
 * OnPaint also sets Padding from the border and caption, and DisplayRectangle turns that padding
 * into the area given to child controls.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Design;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    [ToolboxBitmap(typeof (ELGroupBox), "ELGroupBox.ico")]
    [DefaultBindingProperty("Text")]
    [ToolboxItem(true)]
    [Designer(typeof (ELGroupBoxDesigner))]
    [LicenseProvider(typeof (KWF1LicenseProvider))]
    public class ELGroupBox : KControlBase, IRegionPath, IFlash
    {
        #region Variables
        /// <summary>
        /// The style objects hold the appearance settings. The constructor and every style setter
        /// give each one a Parent back reference to this control.
        /// </summary>
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected BorderStyle PBorderStyle = new BorderStyle();
        protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
        protected GroupBoxCaptionStyle PCaptionStyle = new GroupBoxCaptionStyle();
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Blue;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
        protected Cursor PCursor = Cursors.Default;
        protected bool PAutoPadding = true;
        /// <summary>
        /// Body outline. It is replaced on each paint whose height leaves room below the caption
        /// offset, and it is used to hit-test the mouse.
        /// </summary>
        private GraphicsPath MyGraphicsPath = new GraphicsPath();
        /// <summary>
        /// Caption outline. It is rebuilt only when the caption is visible and its rectangle meets
        /// the clip rectangle of a paint, so between paints it keeps the shape from an earlier one.
        /// </summary>
        private GraphicsPath MyCaptionGraphicsPath = new GraphicsPath();
        /// <summary>
        /// True during the "on" half of a caption flash. OnPaint then draws the caption with
        /// FlashStyle instead of BackgroundStyle.
        /// </summary>
        protected bool MyCaptionFlashState = false;
        private Container components = null;
        /// <summary>
        /// Cursor captured on mouse enter. OnMouseMove restores it when the pointer is outside both
        /// the caption and the body paths.
        /// </summary>
        private Cursor MyOldCursor = Cursors.Default;
        /// <summary>
        /// One entry per running flash. Flash reads it to refuse a second flash of a part that is
        /// already flashing.
        /// </summary>
        private System.Collections.Generic.List<FlashItem> MyFlashItems = new System.Collections.Generic.List<FlashItem>();
        private EventHandler MyCaptionClick;

        #endregion
        public ELGroupBox()
        {
            InitializeComponent();
            // The license check runs only when the constructor is called from outside this
            // control's own assembly.
            if (!Assembly.GetCallingAssembly().Equals(typeof(ELGroupBox).Assembly))
            {
                KWF1LicenseProvider.CheckLicense(typeof(ELGroupBox), this);
            }

            // The ContainerControl style lets the box host child controls. Selectable set to false
            // keeps the box itself from taking focus.
            SetStyle(ControlStyles.ContainerControl, true);
            SetStyle(ControlStyles.Selectable, false);

            PBackgroundStyle.Parent = this;
            PBorderStyle.Parent = this;
            PBackgroundImageStyle.Parent = this;
            PCaptionStyle.Parent = this;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The paths and the component container are released only on an explicit Dispose, not
            // from a finalizer.
            if (disposing)
            {
                if (MyGraphicsPath != null)
                    MyGraphicsPath.Dispose();

                if (MyCaptionGraphicsPath != null)
                    MyCaptionGraphicsPath.Dispose();

                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        private void InitializeComponent()
        { components = new System.ComponentModel.Container(); }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GraphicsPath RegionPath
        {
            get
            {
                //I'm doing this because the graphicspath doesn't get filled untill the control is shown !!!
                if (MyGraphicsPath.PointCount == 0 || MyCaptionGraphicsPath.PointCount == 0)
                {
                    Graphics g = CreateGraphics();
                    OnPaint(new PaintEventArgs(g, ClientRectangle));
                    g.Dispose();
                }

                // The caller gets a clone, so changes to it cannot reach the stored path. Winding
                // fill keeps the overlap of caption and body from being treated as a hole, as
                // Alternate mode can.
                GraphicsPath borderpath = (GraphicsPath)MyGraphicsPath.Clone();
                borderpath.FillMode = FillMode.Winding;
                // Passing true joins the first caption figure to the last body figure.
                borderpath.AddPath((GraphicsPath)MyCaptionGraphicsPath.Clone(), true);
                return borderpath;
            }
        }

        /// <summary>
        /// Returns at once if the same part is already flashing. Otherwise it records a new
        /// FlashItem and starts a timer whose ticks drive that flash.
        /// </summary>
        public void Flash(int flashAmount, int flashSpeed, FlashParts flashPart)
        {
            lock (MyFlashItems)
            {
                foreach (FlashItem flashItem in MyFlashItems)
                {
                    if (flashItem.FlashPart == flashPart)
                        return;
                }
            }

            // The FlashItem carries this flash's counter and state. It is stored in the timer's
            // Tag so the shared tick handler can find it.
            FlashItem newflashitem = new FlashItem();
            newflashitem.FlashAmount = flashAmount;
            newflashitem.FlashPart = flashPart;

            var newtimer = new Timer();
            newtimer.Tag = newflashitem;
            // flashSpeed is the number of milliseconds between ticks, and each tick switches the
            // part on or off once.
            newtimer.Interval = flashSpeed;
            newtimer.Tick += MyFlashTimer_Tick;
            MyFlashItems.Add(newflashitem);
            newtimer.Start();
        }

        /// <summary>
        /// Flashes the given part with the defaults of 5 for the amount and 150 ms for the
        /// interval.
        /// </summary>
        public void Flash(FlashParts flashPart)
        { Flash(5, 150, flashPart); }

        /// <summary>
        /// Flashes the caption with the given amount and interval.
        /// </summary>
        public void Flash(int flashAmount, int flashSpeed)
        { Flash(flashAmount, flashSpeed, FlashParts.Caption); }

        /// <summary>
        /// Flashes the caption with the default amount and interval.
        /// </summary>
        public void Flash()
        { Flash(5, 150, FlashParts.Caption); }

        /// <summary>
        /// With amount 5, ticks 1, 3, 5 and 7 turn the caption on, setting the counter to 1 through
        /// 4, and the even ticks turn it off. Tick 9 raises the counter to 5 and ends the flash,
        /// about 1350 ms after start at 150 ms. With amount 1, the first tick ends the flash before
        /// anything is drawn.
        /// </summary>
        private void MyFlashTimer_Tick(object sender, EventArgs e)
        {
            var theTimer = (Timer)sender;
            // The timer is stopped while the tick is handled and restarted only if the flash goes
            // on, so ticks cannot pile up.
            theTimer.Stop();
            FlashItem item = (FlashItem)theTimer.Tag;

            // The counter grows only on off-to-on changes, so it counts "on" phases.
            if (!item.FlashState)
            {
                item.FlashState = true;
                item.FlashCounter += 1;
            }
            else
            {
                item.FlashState = false;
            }

            if (item.FlashCounter < item.FlashAmount)
            {
                FlashParts fp = item.FlashPart;
                // Only the Caption part changes anything on screen. Other parts still count their
                // ticks and end the same way.
                switch (fp)
                {
                    case FlashParts.Caption:
                        MyCaptionFlashState = item.FlashState;
                        DoRefresh();
                        break;
                }
                theTimer.Start();
            }
            else
            {
                // No repaint happens here. For amounts of 2 or more, the previous tick already
                // drew the caption in its off state.
                MyCaptionFlashState = false;
                // Removing the item lets a new flash of the same part start. The handler is then
                // detached and the timer disposed.
                MyFlashItems.Remove(item);
                theTimer.Tick -= MyFlashTimer_Tick;
                theTimer.Dispose();
            }
        }

        #region Layout
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override ImageLayout BackgroundImageLayout
        {
            get
            {
                return base.BackgroundImageLayout;
            }
            set
            {
                base.BackgroundImageLayout = value;

                // Maps the standard layout onto the image style. Zoom is treated the same as
                // Stretch, Center also centres the image, and None only sets the normal size mode.
                switch (value)
                {
                    case ImageLayout.Center:
                        PBackgroundImageStyle.SizeMode = SizeMode.Normal;
                        PBackgroundImageStyle.ImageAlign = ContentAlignment.MiddleCenter;
                        break;
                    case ImageLayout.None:
                        PBackgroundImageStyle.SizeMode = SizeMode.Normal;
                        break;
                    case ImageLayout.Stretch:
                    case ImageLayout.Zoom:
                        PBackgroundImageStyle.SizeMode = SizeMode.Stretch;
                        break;
                    case ImageLayout.Tile:
                        PBackgroundImageStyle.SizeMode = SizeMode.Tile;
                        break;
                }
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Color BackColor
        {
            // The getter always reports Transparent. The setter only stores the colour as the
            // background style's SolidColor, which is where the fill really comes from.
            get
            {
                return Color.Transparent;
            }
            set
            {
                PBackgroundStyle.SolidColor = value;
            }
        }

        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new string Text
        {
            // The text lives in the caption's text style. It is kept out of serialization here
            // because CaptionStyle is serialized as Content.
            get
            {
                return PCaptionStyle.TextStyle.Text;
            }
            set
            {
                PCaptionStyle.TextStyle.Text = value;
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Image BackgroundImage
        {
            // Reads and writes the image of the background image style rather than the base
            // property.
            get
            {
                return PBackgroundImageStyle.Image;
            }
            set
            {
                PBackgroundImageStyle.Image = value;
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Font Font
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
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Color ForeColor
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

        /// <summary>
        /// PCursor keeps the body cursor apart from base.Cursor, because OnMouseMove keeps
        /// overwriting base.Cursor with the caption cursor or the remembered outer cursor.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public new Cursor Cursor
        {
            get { return PCursor; }
            set
            {
                PCursor = value;
                base.Cursor = value;
            }
        }

        [Category("Appearance")]
        [Description("Indicates the BackgroundStyle of the control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            // Replacing the whole style object has to re-link its Parent before the repaint.
            set
            {
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                Refresh();
            }
        }
        /// <summary>
        /// The designer writes the background style only when it differs from its defaults. The
        /// three ShouldSerialize methods below work the same way.
        /// </summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }

        [Category("Appearance")]
        [Description("Indicates the BorderStyle of the control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BorderStyle BorderStyle
        {
            get
            {
                return PBorderStyle;
            }
            set
            {
                PBorderStyle = value;
                PBorderStyle.Parent = this;
                Refresh();
            }
        }
        public bool ShouldSerializeBorderStyle()
        {
            return !PBorderStyle.IsDefault;
        }

        [Category("Appearance")]
        [Description("Indicates the BackgroundImageStyle of the control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BackgroundImageStyle BackgroundImageStyle
        {
            get
            {
                return PBackgroundImageStyle;
            }
            set
            {
                PBackgroundImageStyle = value;
                PBackgroundImageStyle.Parent = this;
                Refresh();
            }
        }
        public bool ShouldSerializeBackgroundImageStyle()
        {
            return !PBackgroundImageStyle.IsDefault;
        }

        [Category("Appearance")]
        [Description("Indicates the CaptionStyle of the control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GroupBoxCaptionStyle CaptionStyle
        {
            get
            {
                return PCaptionStyle;
            }
            set
            {
                PCaptionStyle = value;
                PCaptionStyle.Parent = this;
                Refresh();
            }
        }
        public bool ShouldSerializeCaptionStyle()
        {
            return !PCaptionStyle.IsDefault;
        }

        [Category("Appearance")]
        [Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        [DefaultValue(Office2003Schemes.Blue)]
        public Office2003Schemes Office2003Scheme
        {
            get { return POffice2003Scheme; }
            set
            {
                POffice2003Scheme = value;
                DoRefresh();
            }
        }

        [Category("Appearance")]
        [Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
        [DefaultValue(Office2007Schemes.Blue)]
        public Office2007Schemes Office2007Scheme
        {
            get { return POffice2007Scheme; }
            set
            {
                POffice2007Scheme = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Chooses which painting branch OnPaint takes for the body. The Office2003 or Office2007
        /// scheme above is used only under the matching style.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the VisualStyle of the Control.")]
        [DefaultValue(ControlVisualStyles.Office2007)]
        public ControlVisualStyles VisualStyle
        {
            get { return PVisualStyle; }
            set
            {
                PVisualStyle = value;
                DoRefresh();
            }
        }

        [Browsable(false)]
        [Bindable(true)]
        [Category("Data")]
        [DefaultValue(null)]
        [Description("Represents the value of the checked ELRadioButton control inside this container.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object RadioGroupValue
        {
            // Returns the CheckedValue of the first checked ELRadioButton among the direct
            // children; buttons nested deeper are not searched. Returns null if none is checked.
            get
            {
                object value = null;

                foreach (Control c in Controls)
                {
                    if (c is ELRadioButton)
                    {
                        if (((ELRadioButton)c).Checked == true)
                        {
                            value = ((ELRadioButton)c).CheckedValue;
                            break;
                        }
                    }
                }
                return value;
            }
            // Walks the direct children in order. It checks the first radio button whose
            // CheckedValue equals the value and stops there, after unchecking any checked button
            // it passed. With A=1, B=2 and C=3 where A is checked, setting 2 unchecks A and checks
            // B, and C is not visited.
            set
            {
                foreach (Control c in Controls)
                {
                    if (c is ELRadioButton)
                    {
                        // A button with a null CheckedValue never matches, even when the value is
                        // null. Setting null therefore unchecks every checked button.
                        if (((ELRadioButton)c).CheckedValue != null)
                        {
                            if (((ELRadioButton)c).CheckedValue.Equals(value))
                            {
                                ((ELRadioButton)c).Checked = true;
                                break;
                            }
                            else
                            {
                                if (((ELRadioButton)c).Checked == true)
                                    ((ELRadioButton)c).Checked = false;
                            }
                        }
                        else
                        {
                            if (((ELRadioButton)c).Checked == true)
                                ((ELRadioButton)c).Checked = false;
                        }
                    }
                }
            }
        }

        [Category("Layout")]
        [DefaultValue(true)]
        [Description("Indicates whether Padding should be calculated automatically.")]
        public bool AutoPadding
        {
            get { return PAutoPadding; }
            set
            {
                PAutoPadding = value;
                DoRefresh();
            }
        }
        #endregion

        #region Events
        [Category("Action")]
        [Description("Occurs whenever the Caption part of the GroupBox is clicked.")]
        public event EventHandler CaptionClick
        { add { MyCaptionClick += value; } remove { MyCaptionClick -= value; } }

        /// <summary>
        /// Remembers the parent's cursor, or this control's own if there is no parent, so it can be
        /// restored outside the painted shapes.
        /// </summary>
        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            if (Parent != null)
            {
                MyOldCursor = Parent.Cursor;
            }
            else
            {
                MyOldCursor = base.Cursor;
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // The caption is tested first, so where the caption overlaps the body, the caption
            // cursor wins. The point is shifted by PositionIndent before the caption path is
            // tested.
            if (MyCaptionGraphicsPath.IsVisible(e.X - PCaptionStyle.PositionIndent.X, e.Y - PCaptionStyle.PositionIndent.Y) && PCaptionStyle.Visible)
            {
                base.Cursor = PCaptionStyle.Cursor;
            }
            else if (MyGraphicsPath.IsVisible(e.X, e.Y))
            {
                base.Cursor = PCursor;
            }
            else
            {
                base.Cursor = MyOldCursor;
            }
        }

        protected override void OnClick(EventArgs e)
        {
            // Uses the current screen position of the mouse, converted to client coordinates,
            // because the click arguments carry no location.
            Point mousepos = PointToClient(Cursor.Position);
            // A click in the visible caption raises only CaptionClick. A click in the body raises
            // Click. A click outside both paths, for example beside a top caption, raises neither.
            if (MyCaptionGraphicsPath.IsVisible(mousepos.X - PCaptionStyle.PositionIndent.X, mousepos.Y - PCaptionStyle.PositionIndent.Y) && PCaptionStyle.Visible)
            {
                OnCaptionClick(e);
            }
            else
            {
                if (MyGraphicsPath.IsVisible(mousepos.X, mousepos.Y))
                {
                    base.OnClick(e);
                }
            }

        }

        protected override void OnPaint(PaintEventArgs e)
        {
            // This is the vertical offset where the body's border starts, derived from the
            // caption's alignment.
            int captionheight = GetCaptionHeight();

            MyGraphicsPath.Reset();
            // The body, its image and its border are drawn only when the control is taller than
            // the caption offset.
            if (Height - captionheight > 0)
            {
                // Takes the smallest of width, body height and, if the caption is visible, the
                // caption's width and height, and uses it as the side of a square rectangle. With
                // a 200x100 box and a top caption of 80x20, the offset is 19, the body height is
                // 81, and the result is 20.
                int shadowsize = Width;
                if (Height - captionheight < shadowsize)
                {
                    shadowsize = Height - captionheight;
                }

                if (PCaptionStyle.Visible)
                {
                    if (PCaptionStyle.Size.Width < shadowsize)
                    {
                        shadowsize = PCaptionStyle.Size.Width;
                    }

                    if (PCaptionStyle.Size.Height < shadowsize)
                    {
                        shadowsize = PCaptionStyle.Size.Height;
                    }
                }


                // The body rectangle starts at the caption offset and fills the rest of the
                // control.
                Rectangle border = new Rectangle(0, captionheight, Width, Height - captionheight);
                // The Office branches below are taken only when the background PaintType is not
                // Empty. Otherwise the generic PaintPath draws the body.
                MyGraphicsPath = PBorderStyle.GetGraphicsPath(border, new Rectangle(0, 0, shadowsize, shadowsize));

                //##BACKGROUND
                if (PVisualStyle == ControlVisualStyles.Office2007 && PBackgroundStyle.PaintType != PaintTypes.Empty)
                    PBackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, border, MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.Standard, ControlStates.Normal, PBorderStyle.BorderType == BorderTypes.Rounded);
                else if (PVisualStyle == ControlVisualStyles.Office2003 && PBackgroundStyle.PaintType != PaintTypes.Empty)
                    PBackgroundStyle.PaintOffice2003Path(e.Graphics, border, MyGraphicsPath, POffice2003Scheme, ControlStates.Normal, PBorderStyle.BorderType == BorderTypes.Rounded);
                else
                    PBackgroundStyle.PaintPath(e.Graphics, MyGraphicsPath, border, PBorderStyle.BorderType == BorderTypes.Rounded);


                //##BACKGROUNDIMAGE
                bool shouldclip = (!PBackgroundImageStyle.IsEmpty());
                // The clip is set only when there is an image, so the image is confined to the
                // body outline.
                if (shouldclip)
                {
                    e.Graphics.SetClip(MyGraphicsPath);
                }
                PBackgroundImageStyle.Paint(e.Graphics, border, RightToLeft, e.ClipRectangle);
                if (shouldclip)
                {
                    e.Graphics.ResetClip();
                }

                //##BORDER
                if (PVisualStyle == ControlVisualStyles.Office2007)
                    PBorderStyle.PaintOffice2007WithGraphicsPath(e.Graphics, MyGraphicsPath, POffice2007Scheme, ControlStates.Normal);
                else
                    PBorderStyle.Paint(e.Graphics, border, new Rectangle(0, 0, shadowsize, shadowsize), PVisualStyle == ControlVisualStyles.Office2003, Office2003BorderColors.Color1);
            }


            // The caption rectangle is widened by one pixel on each side for the clip test, so the
            // caption is drawn only when the invalidated area touches it.
            int captionx = GetCaptionX();
            if (PCaptionStyle.Visible && e.ClipRectangle.IntersectsWith(new Rectangle(captionx, PCaptionStyle.PositionIndent.Y, PCaptionStyle.Size.Width + 1, PCaptionStyle.Size.Height + 1)))
            {
                //##CAPTION
                Rectangle captionborder = new Rectangle(captionx, PCaptionStyle.PositionIndent.Y, PCaptionStyle.Size.Width, PCaptionStyle.Size.Height);
                // The inner rectangle, inside the caption border, is the space in which text and
                // the foreground image are laid out.
                Rectangle captionbackground = PCaptionStyle.BorderStyle.GetInnerRectangle(captionborder);
                
                //##BACKGROUND
                MyCaptionGraphicsPath.Reset();
                // Rebuilt on every caption paint because caption size, position or border may have
                // changed.
                MyCaptionGraphicsPath = PCaptionStyle.BorderStyle.GetGraphicsPath(captionborder);

                // During a flash, FlashStyle draws the caption whatever its PaintType, in the
                // Pressed state for Office2007 or Hover for Office2003.
                if (MyCaptionFlashState) //##FLASHING
                {
                    if (PCaptionStyle.VisualStyle == ControlVisualStyles.Office2007)
                        PCaptionStyle.FlashStyle.PaintOffice2007BackgroundPath(e.Graphics, captionborder, MyCaptionGraphicsPath, PCaptionStyle.Office2007Scheme, Office2007BackgroundItem.Ribbon, ControlStates.Pressed, PCaptionStyle.BorderStyle.BorderType == BorderTypes.Rounded);
                    else if (PCaptionStyle.VisualStyle == ControlVisualStyles.Office2003)
                        PCaptionStyle.FlashStyle.PaintOffice2003Path(e.Graphics, captionborder, MyCaptionGraphicsPath, PCaptionStyle.Office2003Scheme, ControlStates.Hover, PCaptionStyle.BorderStyle.BorderType == BorderTypes.Rounded);
                    else
                        PCaptionStyle.FlashStyle.PaintPath(e.Graphics, MyCaptionGraphicsPath, captionborder, PCaptionStyle.BorderStyle.BorderType == BorderTypes.Rounded);

                }
                else
                {
                    if (PCaptionStyle.VisualStyle == ControlVisualStyles.Office2007 && PCaptionStyle.BackgroundStyle.PaintType != PaintTypes.Empty)
                        PCaptionStyle.BackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, captionborder, MyCaptionGraphicsPath, PCaptionStyle.Office2007Scheme, Office2007BackgroundItem.Ribbon, ControlStates.Normal, PCaptionStyle.BorderStyle.BorderType == BorderTypes.Rounded);
                    else if (PCaptionStyle.VisualStyle == ControlVisualStyles.Office2003 && PCaptionStyle.BackgroundStyle.PaintType != PaintTypes.Empty)
                        PCaptionStyle.BackgroundStyle.PaintOffice2003Path(e.Graphics, captionborder, MyCaptionGraphicsPath, PCaptionStyle.Office2003Scheme, ControlStates.Normal, PCaptionStyle.BorderStyle.BorderType == BorderTypes.Rounded);
                    else
                        PCaptionStyle.BackgroundStyle.PaintPath(e.Graphics, MyCaptionGraphicsPath, captionborder, PCaptionStyle.BorderStyle.BorderType == BorderTypes.Rounded);
                }

                //##BACKGROUNDIMAGE
                bool shouldclipcontrol = (!PCaptionStyle.BackgroundImageStyle.IsEmpty() || !PCaptionStyle.ForegroundImageStyle.IsEmpty());
                // The clip covers both caption images. It is reset before the text is drawn, so
                // the text is not cut to the caption outline.
                if (shouldclipcontrol)
                {
                    e.Graphics.SetClip(MyCaptionGraphicsPath);
                }
                PCaptionStyle.BackgroundImageStyle.Paint(e.Graphics, captionborder, RightToLeft, e.ClipRectangle);

                // Splits the inner caption rectangle into an image rectangle and a text rectangle,
                // using the foreground image size, its alignment and RightToLeft.
                var buttonitems = PCaptionStyle.TextStyle.CalculateTextImageItemRectangle(e.Graphics, PCaptionStyle.TextStyle.Text, PCaptionStyle.ForegroundImageStyle.RealImageSize, captionbackground, RightToLeft, PCaptionStyle.ForegroundImageStyle.ImageAlign);
                PCaptionStyle.ForegroundImageStyle.Paint(e.Graphics, buttonitems.ImageRectangle, RightToLeft);

                if (shouldclipcontrol)
                {
                    e.Graphics.ResetClip();
                }

                PCaptionStyle.TextStyle.Paint(e.Graphics, buttonitems.TextRectangle, RightToLeft);

                //##BORDER
                if (PCaptionStyle.VisualStyle == ControlVisualStyles.Office2007)
                    PCaptionStyle.BorderStyle.PaintOffice2007WithGraphicsPath(e.Graphics, MyCaptionGraphicsPath, POffice2007Scheme, ControlStates.Normal);
                else
                    PCaptionStyle.BorderStyle.Paint(e.Graphics, captionborder, captionborder, PVisualStyle == ControlVisualStyles.Office2003, Office2003BorderColors.Color1);
            }




            // Padding is computed only at paint time, so it lags until the first paint. It
            // reserves the full caption height at the top whatever the alignment. If the border's
            // inner rectangle is (1,1,198,98) in a 200x100 box with a 20-pixel caption, the result
            // is (1,21,1,1).
            if (PAutoPadding)
            {
                Rectangle innerrect = PBorderStyle.GetInnerRectangle(new Rectangle(0, 0, Width, Height));
                if (PCaptionStyle.Visible == true)
                {
                    innerrect.Height = innerrect.Height - PCaptionStyle.Size.Height;
                    innerrect.Y = innerrect.Y + PCaptionStyle.Size.Height;
                }
                Padding newpadding = new Padding(innerrect.Left, innerrect.Top, Width - innerrect.Right, Height - innerrect.Bottom);

                // Padding is assigned only when a side actually differs.
                if (newpadding.Left != Padding.Left || newpadding.Top != Padding.Top || newpadding.Right != Padding.Right || newpadding.Bottom != Padding.Bottom)
                {

                    Padding = newpadding;
                }
            }
        }

        protected override void OnSystemColorsChanged(EventArgs e)
        {
            // Both background image styles get RefreshBitmap before the base class handles the
            // system colour change.
            PBackgroundImageStyle.RefreshBitmap();
            PCaptionStyle.BackgroundImageStyle.RefreshBitmap();
            base.OnSystemColorsChanged(e);
        }

        /// <summary>
        /// Child layout uses this rectangle: the client size minus the padding, clamped to zero. A
        /// 200x100 client with padding (1,21,1,1) gives (1,21,198,78).
        /// </summary>
        public override Rectangle DisplayRectangle
        {
            get
            {
                Size s = ClientSize;
                Padding p = Padding;

                return new Rectangle(p.Left, p.Top, Math.Max(s.Width - p.Horizontal, 0), Math.Max(s.Height - p.Vertical, 0));
            }
        }

        /// <summary>
        /// Raises CaptionClick for any subscribers; with none, nothing happens.
        /// </summary>
        protected void OnCaptionClick(EventArgs e)
        {
            if (MyCaptionClick != null)
                MyCaptionClick(this, e);
        }

        /// <summary>
        /// RtlTranslateAlignment swaps left and right when RightToLeft is on. Left alignments sit
        /// at the X indent, centre ignores the indent, and right is measured from the right edge.
        /// With Width 200, caption 80 and indent 8, the results are 8, 60 and 112. Any other value
        /// gives 0.
        /// </summary>
        private int GetCaptionX()
        {
            switch (RtlTranslateAlignment(PCaptionStyle.Align))
            {
                case ContentAlignment.TopLeft:
                case ContentAlignment.BottomLeft:
                case ContentAlignment.MiddleLeft:
                    return PCaptionStyle.PositionIndent.X;
                case ContentAlignment.TopCenter:
                case ContentAlignment.BottomCenter:
                case ContentAlignment.MiddleCenter:
                    return (Width - PCaptionStyle.Size.Width) / 2;
                case ContentAlignment.TopRight:
                case ContentAlignment.BottomRight:
                case ContentAlignment.MiddleRight:
                    return Width - PCaptionStyle.Size.Width - PCaptionStyle.PositionIndent.X;
            }
            return 0;
        }

        /// <summary>
        /// A top caption returns its height minus one, so the body border starts on the caption's
        /// last row. A middle caption returns half its height, so the border runs through it.
        /// Bottom alignments and a hidden caption return 0. A 20-pixel caption gives 19 or 10, and
        /// a 21-pixel one gives 20 or 10.
        /// </summary>
        private int GetCaptionHeight()
        {
            if (PCaptionStyle.Visible)
            {
                switch (RtlTranslateAlignment(PCaptionStyle.Align))
                {
                    case ContentAlignment.TopLeft:
                    case ContentAlignment.TopCenter:
                    case ContentAlignment.TopRight:
                        return PCaptionStyle.Size.Height - 1;
                    case ContentAlignment.MiddleLeft:
                    case ContentAlignment.MiddleCenter:
                    case ContentAlignment.MiddleRight:
                        return PCaptionStyle.Size.Height / 2;
                }
            }
            return 0;
        }
        #endregion
    }
}
