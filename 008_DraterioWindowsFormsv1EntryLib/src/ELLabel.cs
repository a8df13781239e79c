/*
 * A label control that paints itself from a set of style objects: background, border, text,
 * background image, foreground image and flash. Standard properties such as Text, Font, ForeColor,
 * BackColor and BackgroundImage are routed into those objects. Each paint asks the border style
 * for a graphics path and keeps it. The path then drives hit-testing: the cursor changes only
 * inside it, and Click and DoubleClick are raised only inside it. The Flash overloads start one
 * timer per flashed part; ticks toggle MyFlashState, which makes OnPaint draw PFlashStyle instead
 * of the background style. VisualStyle chooses between Office 2007, Office 2003 or plain painting
 * for background and border.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;
using Draterio.Windows.Forms.v1.EntryLib.Design;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// The text shown comes from PTextStyle.Text through the Text property, so data binding on
    /// "Text" also lands in the text style.
    /// </summary>
    [LicenseProvider(typeof(KWF1LicenseProvider))] 
    [ToolboxItem(true)]
    [Designer(typeof(ELLabelDesigner))]
    [ToolboxBitmap(typeof(ELLabel), "ELLabel.ico")]
    [DefaultBindingProperty("Text")]
    public class ELLabel : KControlBase, IFlash
    {
        //Fields--------------------------------
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected BorderStyle PBorderStyle = new BorderStyle();
        protected TextStyle PTextStyle = new TextStyle();
        protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
        protected ForegroundImageStyle PForegroundImageStyle = new ForegroundImageStyle();
        /// <summary>
        /// Painted in place of PBackgroundStyle while MyFlashState is true.
        /// </summary>
        protected PaintStyle PFlashStyle = new PaintStyle();
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Grey;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Black;
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
        protected Cursor PCursor = Cursors.Default;
        /// <summary>
        /// Replaced on every OnPaint with the border's path in control coordinates, and reused by
        /// CheckPointInPath for hit-testing. Set to null by Dispose, after which hit-testing
        /// reports false.
        /// </summary>
        private GraphicsPath MyGraphicsPath = new GraphicsPath();
        /// <summary>
        /// One flag shared by all running EntireControl flashes; OnPaint reads it to pick the flash
        /// style.
        /// </summary>
        protected bool MyFlashState = false;
        private System.ComponentModel.Container components = null;
        /// <summary>
        /// Last pointer position seen by OnMouseMove. OnClick and OnDoubleClick use it because
        /// their EventArgs carry no coordinates.
        /// </summary>
        private Point MyCursorPosition = Point.Empty;
        /// <summary>
        /// Cursor restored when the pointer is over the control but outside the painted path.
        /// </summary>
        private Cursor MyOldCursor = Cursors.Default;
        /// <summary>
        /// Flashes currently running; a part may appear in it at most once, because Flash returns
        /// early for a part already present.
        /// </summary>
        private List<FlashItem> MyFlashItems = new List<FlashItem>();
        //--------------------------------------
        
        public ELLabel()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();

            // GetCallingAssembly names the assembly whose code called this constructor. Instances
            // created from inside this library skip the license check; any other caller is
            // checked.
            if (Assembly.GetCallingAssembly() != typeof(ELLabel).Assembly)
                KWF1LicenseProvider.CheckLicense(typeof(ELLabel), this);  

            // Every style object gets a reference back to this control. The style setters below
            // repeat this whenever a style object is replaced.
            PBackgroundStyle.Parent = this;
            PBorderStyle.Parent = this;
            PTextStyle.Parent = this;
            PBackgroundImageStyle.Parent = this;
            PForegroundImageStyle.Parent = this;
            PFlashStyle.Parent = this;

        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Nulling the path makes a second Dispose harmless and makes later
                // CheckPointInPath calls return false instead of touching a disposed path.
                if (MyGraphicsPath != null)
                {
                    MyGraphicsPath.Dispose();
                    MyGraphicsPath = null;
                }

                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
        #endregion


        #region IFlash:
        /// <summary>
        /// Falshes the entire control or just a part of it a number of times at the specified flash speed.
        /// </summary>
        /// <param name="flashAmount">Number of flashes.</param>
        /// <param name="flashSpeed">Flash speed in milliseconds.</param>
        /// <param name="flashPart">indicates the part of the control to be flashed.</param>
        public void Flash(int flashAmount, int flashSpeed, FlashParts flashPart)
        {
            // A flash already running for the same part makes this call do nothing; it neither
            // restarts nor extends that flash.
            lock (MyFlashItems)
            {
                foreach (FlashItem fl in MyFlashItems)
                    if (fl.FlashPart == flashPart)
                        return;
            }

            FlashItem MyFlashItem = new FlashItem();
            MyFlashItem.FlashAmount = flashAmount;
            MyFlashItem.FlashPart = flashPart;            

            // Each flash gets its own Windows Forms timer, with the FlashItem in Tag so the tick
            // handler can find it. Every tick toggles the on and off state, so flashSpeed is the
            // length of one half-cycle. A Timer interval below 1 throws
            // ArgumentOutOfRangeException.
            Timer MyFlashTimer = new Timer();
            MyFlashTimer.Tag = MyFlashItem;
            MyFlashTimer.Interval = flashSpeed;
            MyFlashTimer.Tick += new EventHandler(MyFlashTimer_Tick);
            MyFlashItems.Add(MyFlashItem);
            MyFlashTimer.Start();
        }

        /// <summary>
        /// Falshes the entire control or just a part of it a number of times at the specified flash speed.
        /// </summary>
        /// <param name="flashPart">indicates the part of the control to be flashed.</param>
        public void Flash(FlashParts flashPart)
        {
            // Defaults to 5 flashes at 150 ms per tick.
            Flash(5, 150, flashPart);
        }

        /// <summary>
        /// Falshes the entire control a number of times at the specified flash speed.
        /// </summary>
        /// <param name="flashAmount">Number of flashes.</param>
        /// <param name="flashSpeed">Flash speed in milliseconds.</param>
        public void Flash(int flashAmount, int flashSpeed)
        {
            Flash(flashAmount, flashSpeed, FlashParts.EntireControl);
        }

        /// <summary>
        /// Falshes the entire control a number of times at the specified flash speed.
        /// </summary>       
        public void Flash()
        {
            Flash(5, 150, FlashParts.EntireControl);
        }

        /// <summary>
        /// Stops the timer while handling the tick and restarts it only if the flash continues.
        /// FlashCounter rises only on an off-to-on switch. For FlashAmount 3: tick 1 is on (counter
        /// 1), tick 2 is off, tick 3 is on (counter 2), tick 4 is off, and tick 5 raises the
        /// counter to 3 and ends. The control is therefore drawn flashed twice. With FlashAmount 0
        /// or 1, the first tick ends the flash without painting it.
        /// </summary>
        void MyFlashTimer_Tick(object sender, EventArgs e)
        {
            Timer MyFlashTimer = (Timer)sender;
            MyFlashTimer.Stop();
            FlashItem MyFlashItem = (FlashItem)MyFlashTimer.Tag;

            if (MyFlashItem.FlashState == false)
            {
                MyFlashItem.FlashState = true;
                MyFlashItem.FlashCounter = MyFlashItem.FlashCounter + 1;
            }
            else
            {
                MyFlashItem.FlashState = false;
            }

            if (MyFlashItem.FlashCounter < MyFlashItem.FlashAmount)
            {
                FlashParts FlashPart = MyFlashItem.FlashPart;
                // Only EntireControl changes what is painted. For other parts the timer keeps
                // ticking and counting, but nothing is redrawn.
                if (FlashPart == FlashParts.EntireControl)
                {
                    MyFlashState = MyFlashItem.FlashState;
                    this.DoRefresh();
                }
                MyFlashTimer.Start();                
            }
            else
            {
                // For an EntireControl flash, the tick before the last one already repainted with
                // the state off, so no refresh is needed here. The flag is cleared whichever part
                // finished.
                MyFlashState = false;
                MyFlashItems.Remove(MyFlashItem);
                // Unhooking and disposing the timer ends this flash; removing its item lets a new
                // Flash call for the same part start again.
                MyFlashTimer.Tick -= new EventHandler(MyFlashTimer_Tick);
                MyFlashTimer.Dispose();                
            }
        }
        #endregion

        #region Properties:
        //------------------------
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
                // Maps the standard layout onto the background image style. Zoom is treated the
                // same as Stretch. None changes only SizeMode and leaves the current ImageAlign.
                // Layout values not listed change nothing beyond the base value.
                switch (value)
                {                    
                    case ImageLayout.Center:
                        PBackgroundImageStyle.SizeMode = SizeMode.Custom;
                        PBackgroundImageStyle.ImageAlign = ContentAlignment.MiddleCenter;                        
                        break;
                    case ImageLayout.None:
                        PBackgroundImageStyle.SizeMode = SizeMode.Custom;                           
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


        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Color BackColor
        {
            // Always reports Transparent. A value set here becomes the background style's solid
            // color, and the base control stays transparent so the background is drawn by
            // PBackgroundStyle in OnPaint.
            get
            {
                return Color.Transparent;
            }
            set
            {
                PBackgroundStyle.SolidColor = value;
                base.BackColor = Color.Transparent;
            }
        }

        /// <summary>
        /// Stored in PTextStyle.Text, which OnPaint draws and lays out; the base Text is not used.
        /// </summary>
        [Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(UITypeEditor)),Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new string Text
        {
            get
            {
                return PTextStyle.Text;
            }
            set
            {
                PTextStyle.Text = value;
            }
        }


        /// <summary>
        /// Routed into the background image style, which OnPaint paints; the base BackgroundImage
        /// is left untouched.
        /// </summary>
        [Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Image BackgroundImage
        {
            get
            {
                return PBackgroundImageStyle.Image;
            }
            set
            {
                PBackgroundImageStyle.Image = value;

            }
        }

        /// <summary>
        /// Font and ForeColor live in the text style, which uses them when painting the text.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Font Font
        {
            get
            {
                return PTextStyle.Font;
            }
            set
            {
                PTextStyle.Font = value;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Color ForeColor
        {
            get
            {
                return PTextStyle.ForeColor;
            }
            set
            {
                PTextStyle.ForeColor = value;
            }
        }

        /// <summary>
        /// PCursor is the cursor shown while the pointer is inside the painted path. Setting
        /// base.Cursor here takes effect at once, but OnMouseMove switches between PCursor and
        /// MyOldCursor by position.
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

        #region Styles:

        /// <summary>
        /// Indicates the BackgroundStyle of the control.
        /// </summary>
        [Description("Indicates the BackgroundStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            // Replacing the style object also reattaches it to this control and repaints. A null
            // value fails at the Parent assignment.
            set
            {
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                this.Refresh();
            }

        }
        
        /// <summary>
        /// The designer calls ShouldSerializeX to decide whether to write property X into generated
        /// code; here a style is written only when it differs from its defaults. The same pattern
        /// follows for each style.
        /// </summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }

        /// <summary>
        /// Indicates the BorderStyle of the control.
        /// </summary>
        [Description("Indicates the BorderStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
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
                this.Refresh();
            }

        }

        public bool ShouldSerializeBorderStyle()
        {
            return !PBorderStyle.IsDefault;
        }

        /// <summary>
        /// Indicates the TextStyle of the control.
        /// </summary>
        [Description("Indicates the TextStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public TextStyle TextStyle
        {
            get
            {
                return PTextStyle;
            }
            set
            {
                PTextStyle = value;
                PTextStyle.Parent = this;
                this.Refresh();
            }

        }

        public bool ShouldSerializeTextStyle()
        {
            return !PTextStyle.IsDefault;
        }

        /// <summary>
        /// Indicates the BackgroundImageStyle of the control.
        /// </summary>
        [Description("Indicates the BackgroundImageStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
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
                this.Refresh();
            }

        }

        public bool ShouldSerializeBackgroundImageStyle()
        {
            return !PBackgroundImageStyle.IsDefault;
        }

        /// <summary>
        /// Indicates the ForegroundImageStyle of the control.
        /// </summary>
        [Description("Indicates the ForegroundImageStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ForegroundImageStyle ForegroundImageStyle
        {
            get
            {
                return PForegroundImageStyle;
            }
            set
            {
                PForegroundImageStyle = value;
                PForegroundImageStyle.Parent = this;
                this.Refresh();
            }

        }

        public bool ShouldSerializeForegroundImageStyle()
        {
            return !PForegroundImageStyle.IsDefault;
        }


        /// <summary>
        /// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
        /// </summary>      
        [DefaultValue(Office2003Schemes.Grey), Category("Appearance"),Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return POffice2003Scheme;
            }
            set
            {
                POffice2003Scheme = value;
                // Scheme and VisualStyle changes all take effect through OnPaint, which reads
                // these fields on every paint.
                this.DoRefresh();                
            }
        }

        /// <summary>
        /// Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.
        /// </summary>
        [DefaultValue(Office2007Schemes.Black), Category("Appearance"),Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
        public Office2007Schemes Office2007Scheme
        {
            get
            {
                return POffice2007Scheme;
            }
            set
            {
                POffice2007Scheme = value;
                this.DoRefresh();                
            }
        }

        /// <summary>
        /// Indicates the VisualStyle of the Control.
        /// </summary>
        [DefaultValue(ControlVisualStyles.Office2007), Category("Appearance"),Description("Indicates the VisualStyle of the Control.")]
        public ControlVisualStyles VisualStyle
        {
            get
            {
                return PVisualStyle;
            }
            set
            {
                PVisualStyle = value;
                this.DoRefresh();
            }
        }


        /// <summary>
        /// Indicates the FlashStyle of the control.
        /// </summary>
        [Description("Indicates the FlashStyle of the control."), Category("Appearance")]
        public PaintStyle FlashStyle
        {
            get
            {
                return PFlashStyle;
            }
            // Takes effect the next time a flash paints with MyFlashState true.
            set
            {
                PFlashStyle = value;
                PFlashStyle.Parent = this;
                this.DoRefresh();
            }

        }

        public bool ShouldSerializeFlashStyle()
        {
            return !PFlashStyle.IsDefault;
        }

        #endregion

        #region Override Methods:

        /// <summary>
        /// Coordinates are in client pixels. Before the first paint the path is still empty, so
        /// every point tests false and clicks are ignored.
        /// </summary>
        private bool CheckPointInPath(int MyX, int MyY)
        {
            if (MyGraphicsPath == null)
                return false;

            if (MyGraphicsPath.IsVisible(MyX, MyY))
                return true;

            return false;
        }

        /// <summary>
        /// Remembers the parent's cursor, or this control's own when there is no parent, so
        /// OnMouseMove can restore it outside the path.
        /// </summary>
        protected override void OnMouseEnter(System.EventArgs e)
        {
            base.OnMouseEnter(e);
            if (this.Parent != null)
                MyOldCursor = this.Parent.Cursor;
            else
                MyOldCursor = base.Cursor;
        }

        /// <summary>
        /// Swaps the cursor on every move, so the custom cursor appears only over the shape the
        /// border path outlines, for example not in the cut-off corners of a rounded border.
        /// </summary>
        protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
        {
            base.OnMouseMove(e);
            MyCursorPosition = new Point(e.X, e.Y);
            if (CheckPointInPath(e.X, e.Y))
            {
                base.Cursor = PCursor;
            }
            else
            {
                base.Cursor = MyOldCursor;
            }
        }

        /// <summary>
        /// Click is swallowed when the last known pointer position lies outside the path.
        /// DoubleClick below follows the same rule.
        /// </summary>
        protected override void OnClick(System.EventArgs e)
        {
            if (!CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
                return;

            base.OnClick(e);
        }
        protected override void OnDoubleClick(System.EventArgs e)
        {
            if (!CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
                return;

            base.OnDoubleClick(e);
        }

        /// <summary>
        /// Paint order matters: background or flash fill first, then images clipped to the path,
        /// then the border over them, then the text last so nothing covers it. The path built here
        /// is kept for hit-testing until the next paint.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle MyRect = new Rectangle(0, 0, this.Width, this.Height);
            MyGraphicsPath.Reset();
            MyGraphicsPath = PBorderStyle.GetGraphicsPath(MyRect);
            if (!MyFlashState)
            {
                // A Transparent background skips the Office painters and falls through to
                // PaintPath even when an Office visual style is selected.
                if (PVisualStyle == ControlVisualStyles.Office2007 && PBackgroundStyle.PaintType != PaintTypes.Transparent)
                    PBackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, MyRect, MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.Normal, ControlStates.Normal, PBorderStyle.BorderType == BorderTypes.Rounded);
                else if (PVisualStyle == ControlVisualStyles.Office2003 && PBackgroundStyle.PaintType != PaintTypes.Transparent)
                    PBackgroundStyle.PaintOffice2003Path(e.Graphics, MyRect, MyGraphicsPath, POffice2003Scheme, ControlStates.Normal, PBorderStyle.BorderType == BorderTypes.Rounded);
                else
                    PBackgroundStyle.PaintPath(e.Graphics, MyGraphicsPath, MyRect, PBorderStyle.BorderType == BorderTypes.Rounded);
            }
            else
            {
                // During a flash the Office painters are given a non-normal state, Selected for
                // 2007 and Pressed for 2003, and the Transparent check is not applied.
                if (PVisualStyle == ControlVisualStyles.Office2007)
                    PFlashStyle.PaintOffice2007BackgroundPath(e.Graphics, MyRect, MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.Normal, ControlStates.Selected, PBorderStyle.BorderType == BorderTypes.Rounded);
                else if (PVisualStyle == ControlVisualStyles.Office2003)
                    PFlashStyle.PaintOffice2003Path(e.Graphics, MyRect, MyGraphicsPath, POffice2003Scheme, ControlStates.Pressed, PBorderStyle.BorderType == BorderTypes.Rounded);
                else
                    PFlashStyle.PaintPath(e.Graphics, MyGraphicsPath, MyRect, PBorderStyle.BorderType == BorderTypes.Rounded);
            }            

            // Clipping is applied only when some image is set, and the same test below decides
            // whether to reset it. Images therefore cannot spill past a rounded border.
            if (!PBackgroundImageStyle.IsEmpty() || !PForegroundImageStyle.IsEmpty())
            {
                e.Graphics.SetClip(MyGraphicsPath);
            }

            PBackgroundImageStyle.Paint(e.Graphics, MyRect, this.RightToLeft,e.ClipRectangle);

            // Text and foreground image positions are computed together inside the border's inner
            // rectangle, taking the image size, its alignment and RightToLeft into account.
            Rectangle MyInnerRect = PBorderStyle.GetInnerRectangle(MyRect);          
            RelationItemsRectangles MyElementsRectangles = PTextStyle.CalculateTextImageItemRectangle(e.Graphics, PTextStyle.Text,
                                                                            PForegroundImageStyle.RealImageSize, MyInnerRect, this.RightToLeft, PForegroundImageStyle.ImageAlign);
            
            PForegroundImageStyle.Paint(e.Graphics, MyElementsRectangles.ImageRectangle, this.RightToLeft);
                       
            if (!PBackgroundImageStyle.IsEmpty() || !PForegroundImageStyle.IsEmpty())
            {
                e.Graphics.ResetClip();
            }

            // Office 2007 borders follow the graphics path itself; the other styles draw from the
            // rectangle, with the flag asking for Office 2003 colors.
            if (PVisualStyle == ControlVisualStyles.Office2007)
                PBorderStyle.PaintOffice2007WithGraphicsPath(e.Graphics, MyGraphicsPath, POffice2007Scheme, ControlStates.Normal);
            else
                PBorderStyle.Paint(e.Graphics, MyRect, MyRect, PVisualStyle == ControlVisualStyles.Office2003, Office2003BorderColors.Light); 

            PTextStyle.Paint(e.Graphics, MyElementsRectangles.TextRectangle, this.RightToLeft);
            
        }

        /// <summary>
        /// Lets the background image style rebuild its bitmap before the base class handles the
        /// system color change.
        /// </summary>
        protected override void OnSystemColorsChanged(EventArgs e)
        {
            PBackgroundImageStyle.RefreshBitmap();
            base.OnSystemColorsChanged(e);
        }
        #endregion
    }
}
