/*
 * A calculator control that hosts a single CalculatorControl child and adds licensing, layout and
 * event forwarding around it. Most public properties store their value in a protected field and
 * push it into the child, its Ok and Cancel buttons or its number format, while Value and
 * ButtonTexts read and write the child directly, and Font is written to both this control and the
 * child. Layout is recomputed on every resize and on every background paint by PositionCalculator.
 * It fits the child inside the container border and between the inherited header and footer.
 * Clicks on the child's Ok and Cancel buttons are raised again as OkButtonClick and
 * CancelButtonClick with this control as sender, and focus given to this control is passed on to
 * the child.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Drawing;

using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// Represents a button styled Calculator control.
    /// </summary>
    [ToolboxBitmap(typeof(ELCalculator), "ELCalculator.ico")]
    [Designer(typeof(Design.ELCalculatorDesigner))]
    [ToolboxItem(true)]
    [LicenseProvider(typeof(KWF1LicenseProvider))]
    public class ELCalculator : KPanelControlBase
    {

        /// <summary>
        /// Backing field for DisplayScrollBarPosition. It is never initialized, so it starts at
        /// LeftRightAlignment.Left (enum value 0), which matches the DefaultValue; the child
        /// display is only updated when the property is set.
        /// </summary>
        protected LeftRightAlignment PDisplayScrollBarPosition;

        /// <summary>
        /// Occurs whenever the Ok button is clicked.
        /// </summary>
        [Category("Action")]
        [Description("Occurs whenever the Ok button is clicked.")]
        public event System.EventHandler OkButtonClick;


        /// <summary>
        /// Occurs whenever the Cancel button is clicked.
        /// </summary>
        [Category("Action")]
        [Description("Occurs whenever the Cancel button is clicked.")]
        public event System.EventHandler CancelButtonClick;

        /// <summary>
        /// The single hosted calculator. It is added to Controls in the constructor, and its bounds
        /// are set only by PositionCalculator.
        /// </summary>
        private CalculatorControl MyCalculatorControl = new CalculatorControl();
        /// <summary>
        /// These initial values match the DefaultValue attributes on their properties, so the
        /// designer does not serialize them unless they are changed.
        /// </summary>
        protected bool PShowOkCancel = true;
        /// <summary>
        /// An empty string here means the separator is taken from the current culture at the moment
        /// the property is set.
        /// </summary>
        protected string PDecimalSeparator = "";
        protected string PThousandSeparator = "";
        protected CalculatorButtonVisualStyles PButtonVisualStyle = CalculatorButtonVisualStyles.Office2007;
        protected bool PEnableThemes = true;
        protected Office2007Schemes PButtonOffice2007Scheme = Office2007Schemes.Blue;

        public ELCalculator()
        {
            // Only callers from other assemblies go through the license check; code in this
            // library's own assembly that creates an ELCalculator skips it.
            if (System.Reflection.Assembly.GetCallingAssembly() != typeof(ELCalculator).Assembly)
            {
                KWF1LicenseProvider.CheckLicense(typeof(ELCalculator), this);
            }
            // Makes the control selectable so it can receive focus, which OnGotFocus then hands to
            // the child.
            this.SetStyle(ControlStyles.Selectable, true);
            // The child starts with empty bounds until the first resize or background paint runs
            // PositionCalculator.
            MyCalculatorControl.Bounds = Rectangle.Empty;
            MyCalculatorControl.ScaleFont = false;
            // Subscribes to the child's buttons so their clicks reach buttonOK_Click and
            // buttonCancel_Click, which raise the public events again.
            MyCalculatorControl.buttonOK.Click += new EventHandler(buttonOK_Click);
            MyCalculatorControl.buttonCancel.Click += new EventHandler(buttonCancel_Click);
            this.Controls.Add(MyCalculatorControl);
        }


        /// <summary>
        /// Indicates the position of the ScrollBar in Display.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the position of the ScrollBar in Display.")]
        [DefaultValue(LeftRightAlignment.Left)]
        public LeftRightAlignment DisplayScrollBarPosition
        {
            get
            {
                return this.PDisplayScrollBarPosition;
            }
            set
            {
                this.PDisplayScrollBarPosition = value;
                // LeftRightAlignment has only Left and Right, so every value other than Right puts
                // the scroll bar on the left.
                if (this.PDisplayScrollBarPosition == LeftRightAlignment.Right)
                {
                    this.MyCalculatorControl.display1.ScrollBarOnRight = true;
                }
                else
                {
                    this.MyCalculatorControl.display1.ScrollBarOnRight = false;
                }
            }
        }

        /// <summary>
        /// Indicates the VisualStyle of the buttons in Calculator.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(CalculatorButtonVisualStyles.Office2007)]
        [Description("Indicates the VisualStyle of the buttons in Calculator.")]
        public CalculatorButtonVisualStyles ButtonVisualStyle
        {
            get
            {
                return this.PButtonVisualStyle;
            }
            set
            {
                this.PButtonVisualStyle = value;
                // Besides setting the style, Office2007 also pushes the stored scheme, so a scheme
                // chosen earlier under another style takes effect now.
                if (this.PButtonVisualStyle == CalculatorButtonVisualStyles.Office2007)
                {
                    this.MyCalculatorControl.buttonOK.VisualStyle = ButtonVisualStyles.Office2007;
                    this.MyCalculatorControl.buttonCancel.VisualStyle = ButtonVisualStyles.Office2007;
                    this.MyCalculatorControl.buttonOK.Office2007Scheme = this.PButtonOffice2007Scheme;
                    this.MyCalculatorControl.buttonCancel.Office2007Scheme = this.PButtonOffice2007Scheme;
                }
                else if (this.PButtonVisualStyle == CalculatorButtonVisualStyles.Office2003)
                {
                    // Office2003 sets the style only and leaves the buttons' scheme untouched.
                    this.MyCalculatorControl.buttonOK.VisualStyle = ButtonVisualStyles.Office2003;
                    this.MyCalculatorControl.buttonCancel.VisualStyle = ButtonVisualStyles.Office2003;
                }
                else
                {
                    // Any other style value maps both buttons to the System style.
                    MyCalculatorControl.buttonOK.VisualStyle = ButtonVisualStyles.System;
                    MyCalculatorControl.buttonCancel.VisualStyle = ButtonVisualStyles.System;
                }
            }
        }

        /// <summary>
        /// Indicates the Office2007 Color Scheme to be used by the Buttons if VisualStyle is Office2007.
        /// </summary>
        [DefaultValue(Office2007Schemes.Blue)]
        [Category("Appearance")]
        [Description("Indicates the Office2007 Color Scheme to be used by the Buttons if VisualStyle is Office2007.")]
        public Office2007Schemes ButtonOffice2007Scheme
        {
            get
            {
                return this.PButtonOffice2007Scheme;
            }
            set
            {
                // The scheme is always stored but is sent to the buttons only while the style is
                // Office2007; otherwise it waits until ButtonVisualStyle switches back to
                // Office2007.
                this.PButtonOffice2007Scheme = value;
                if (this.PButtonVisualStyle == CalculatorButtonVisualStyles.Office2007)
                {
                    this.MyCalculatorControl.buttonOK.Office2007Scheme = this.PButtonOffice2007Scheme;
                    this.MyCalculatorControl.buttonCancel.Office2007Scheme = this.PButtonOffice2007Scheme;
                }
            }
        }

        /// <summary>
        /// Causes the control to be drawn themed on supported environments.
        /// </summary>
        [DefaultValue(true)]
        [Category("Appearance")]
        [Description("Causes the control to be drawn themed on supported environments.")]
        public bool EnableThemes
        {
            get
            {
                return this.PEnableThemes;
            }
            set
            {
                this.PEnableThemes = value;
                // Only the Ok and Cancel buttons receive the themes flag here.
                MyCalculatorControl.buttonOK.EnableThemes = value;
                MyCalculatorControl.buttonCancel.EnableThemes = value;
            }
        }

        /// <summary>
        /// Indicates whether Ok and Cancel buttons will be shown.
        /// </summary>
        [DefaultValue(true)]
        [Category("Appearance")]
        [Description("Indicates whether Ok and Cancel buttons will be shown.")]
        public bool ShowOkCancel
        {
            get
            {
                return this.PShowOkCancel;
            }
            set
            {
                this.PShowOkCancel = value;
                // Forwarded to the child, which decides how showing or hiding the two buttons
                // affects its own layout.
                MyCalculatorControl.ShowOkCancel = this.PShowOkCancel;
            }
        }

        /// <summary>
        /// Indicates the texts of the Calculator buttons.
        /// </summary>
        [Description("Indicates the texts of the Calculator buttons.")]
        [Localizable(true)]
        [Category("Appearance")]
        public string[] ButtonTexts
        {
            get
            {
                // Returns the child's caption array as it is; this control keeps no copy of its
                // own.
                return MyCalculatorControl.ButtonCaptions;
            }
            set
            {
                // Exactly 29 captions are required. Any other length throws ArgumentException and
                // leaves the current captions unchanged, and a null array throws
                // NullReferenceException when its Length is read.
                if (value.Length != 29)
                {
                    throw new ArgumentException("Wrong string array size, please fill all the button text values!");
                }
                else
                {
                    MyCalculatorControl.ButtonCaptions = value;
                    // Captions changed, so the control is redrawn to show them.
                    DoRefresh();
                }
            }
        }

        /// <summary>
        /// Indicates the character used as Decimal Separator, empty string means it will be defined by the system.
        /// </summary>
        [Category("Behavior")]
        [DefaultValue("")]
        [Description("Indicates the character used as Decimal Separator, empty string means it will be defined by the system.")]
        public string DecimalSeparator
        {
            get
            {
                return this.PDecimalSeparator;
            }
            set
            {
                this.PDecimalSeparator = value;
                // An empty string copies the current culture's separator, for example "," under a
                // German culture. The value is read only at set time, so a later culture change
                // has no effect until the property is set again.
                if (this.PDecimalSeparator == "")
                {
                    MyCalculatorControl.MyNfi.NumberDecimalSeparator = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                }
                else
                {
                    MyCalculatorControl.MyNfi.NumberDecimalSeparator = this.PDecimalSeparator;
                }
            }
        }

        /// <summary>
        /// Indicates the character used as Thousand Separator, empty string means it will be defined by the system.
        /// </summary>
        [DefaultValue("")]
        [Description("Indicates the character used as Decimal Separator, empty string means it will be defined by the system.")]
        [Category("Behavior")]
        public string ThousandSeparator
        {
            get
            {
                return this.PThousandSeparator;
            }
            set
            {
                this.PThousandSeparator = value;
                // This works the same way as DecimalSeparator, but feeds the group separator: an
                // empty string copies the culture's value once, at set time.
                if (this.PThousandSeparator == "")
                {
                    MyCalculatorControl.MyNfi.NumberGroupSeparator = Application.CurrentCulture.NumberFormat.NumberGroupSeparator;
                }
                else
                {
                    MyCalculatorControl.MyNfi.NumberGroupSeparator = this.PThousandSeparator;
                }
            }
        }

        /// <summary>
        /// Represents the value that the control holds.
        /// </summary>
        [DefaultValue(0.0)]
        [Description("Represents the value that the control holds.")]
        [Bindable(true)]
        [Category("Data")]
        public double Value
        {
            get
            {
                // There is no backing field; the child holds the value, so reads and writes pass
                // straight through.
                return MyCalculatorControl.Value;
            }
            set
            {
                MyCalculatorControl.Value = value;
            }
        }

        /// <summary>
        /// Represents the Font to be used by this control.
        /// </summary>
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public new Font Font
        {
            get
            {
                return base.Font;
            }
            set
            {
                // The font is written to this control and also explicitly to the child.
                base.Font = value;
                MyCalculatorControl.Font = value;
            }
        }

        /// <summary>
        /// Paints the background of the control.
        /// </summary>
        /// <param name="e">A System.Windows.Forms.PaintEventArgs that contains the event data.</param>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);
            // Layout is also recomputed on every background paint. The equality check at the end
            // of PositionCalculator keeps repeated paints from resetting the child's bounds when
            // nothing moved.
            PositionCalculator();
        }
        
        /// <summary>
        /// Raises the SizeChanged event.
        /// </summary>
        /// <param name="e">A System.EventArgs that contains the event data.</param>
        protected override void OnSizeChanged(System.EventArgs e)
        {
            base.OnSizeChanged(e);
            // Every resize refits the child to the new client area.
            PositionCalculator();
        }

        /// <summary>
        /// Raises the GotFocus event.
        /// </summary>
        /// <param name="e">A System.EventArgs that contains the event data.</param>
        protected override void OnGotFocus(System.EventArgs e)
        {
            base.OnGotFocus(e);
            // Focus is handed on to the child, so keyboard input reaches the calculator rather
            // than this shell.
            MyCalculatorControl.Select();
        }

        /// <summary>
        /// Raises the Click event.
        /// </summary>
        /// <param name="e">A System.EventArgs that contains the event data.</param>
        protected override void OnClick(System.EventArgs e)
        {
            base.OnClick(e);
            // A click selects this control; the resulting focus then passes to the child through
            // OnGotFocus.
            this.Select();
        }

        /// <summary>
        /// Handles the OK button presses
        /// </summary>
        /// <param name="sender">object sender</param>
        /// <param name="e">System.EventArgs e</param>
        private void buttonOK_Click(object sender, System.EventArgs e)
        {
            // The event is null when nobody subscribed. It is raised with this control as sender
            // and the child button's event arguments.
            if (OkButtonClick != null)
            {
                OkButtonClick(this, e);
            }
        }

        /// <summary>
        /// Handles the Cancel button presses
        /// </summary>
        /// <param name="sender">object sender</param>
        /// <param name="e">System.EventArgs e</param>
        private void buttonCancel_Click(object sender, System.EventArgs e)
        {
            // This works the same as the Ok forwarding: it is skipped when there are no
            // subscribers, and the sender is this control.
            if (CancelButtonClick != null)
            {
                CancelButtonClick(this, e);
            }
        }

        private void PositionCalculator()
        {
            // Starts from the inherited inner container rectangle; when that is empty, the inner
            // rectangle of the border style is computed over the full control size instead.
            Rectangle MyRectangle = this.MyContainerInnerRectangle;
            if (MyRectangle.IsEmpty)
            {
                MyRectangle = this.PContainerStyle.BorderStyle.GetInnerRectangle(new Rectangle(0, 0, this.Width, this.Height));
            }
            // When both header and footer are visible, the rectangle is rebuilt from the full size
            // and only its width is trimmed for the border. Example: 200x300 with a 25-pixel
            // header, a 20-pixel footer and a FlatDark border gives Y=25 and Height=255, then X=1
            // and Width=198.
            if (this.PHeaderStyle.Visible == true && this.PFooterStyle.Visible == true)
            {
                MyRectangle = new Rectangle(0, 0, this.Width, this.Height);
                MyRectangle.Y += this.PHeaderStyle.Height;
                MyRectangle.Height -= this.PHeaderStyle.Height;
                MyRectangle.Height -= this.PFooterStyle.Height;
                AdjustBorderType(ref MyRectangle, false);
            }
            else
            {
                // If any corner radius is 0, the rectangle is rebuilt from the full size and
                // trimmed for the border on both axes. When all four corners are rounded, the
                // rectangle from the start of the method is kept.
                if (this.PContainerStyle.BorderStyle.BorderShape.BottomLeft == 0 || this.PContainerStyle.BorderStyle.BorderShape.BottomRight == 0 || this.PContainerStyle.BorderStyle.BorderShape.TopLeft == 0 || this.PContainerStyle.BorderStyle.BorderShape.TopRight == 0)
                {
                    MyRectangle = new Rectangle(0, 0, this.Width, this.Height);
                    AdjustBorderType(ref MyRectangle, true);
                }
                // Only the visible band is removed. Example: 200x300 with a square corner, a
                // Raised border and only a 25-pixel header: the border trim gives (2,2,196,296),
                // and the header then makes Y=27 and Height=271.
                if (this.PHeaderStyle.Visible == true)
                {
                    MyRectangle.Y += this.PHeaderStyle.Height;
                    MyRectangle.Height -= this.PHeaderStyle.Height;
                }
                if (this.PFooterStyle.Visible == true)
                {
                    MyRectangle.Height -= this.PFooterStyle.Height;
                }
            }
            // Bounds is assigned only when it actually differs, so the paint-time call does not
            // trigger a new layout of the child on every repaint.
            if (this.MyCalculatorControl.Bounds.Equals(MyRectangle) == false)
            {
                this.MyCalculatorControl.Bounds = MyRectangle;
            }
        }

        private void AdjustBorderType(ref Rectangle MyRectangle, bool AdjustHeight)
        {
            // Trims the rectangle according to the border type; types not listed here leave it
            // unchanged.
            switch (this.PContainerStyle.BorderStyle.BorderType)
            {
                case BorderTypes.FlatDark:
                case BorderTypes.FlatGray:
                case BorderTypes.FlatGrayThin:
                case BorderTypes.FlatWhite:
                case BorderTypes.FlatWhiteRecess:
                    // Inflate(-1, 0) moves X right by 1 and narrows Width by 2; the height is
                    // trimmed the same way only when AdjustHeight is true.
                    MyRectangle.Inflate(-1, 0);
                    if (AdjustHeight == true)
                    {
                        MyRectangle.Inflate(0, -1);
                    }
                    break;
                case BorderTypes.FlatStandard:
                case BorderTypes.FlatStandardGrooveSides:
                    // This trims 2 pixels on the left but only 1 on the right. Example: a width of
                    // 200 becomes X=2, Width=197, so the right edge sits at 199.
                    MyRectangle.Inflate(-2, 0);
                    MyRectangle.Width += 1;
                    if (AdjustHeight == true)
                    {
                        MyRectangle.Inflate(0, -2);
                    }
                    break;
                case BorderTypes.Raised:
                    // Raised borders take 2 pixels from each side, and 2 from top and bottom when
                    // AdjustHeight is true.
                    MyRectangle.Inflate(-2, 0);
                    if (AdjustHeight == true)
                    {
                        MyRectangle.Inflate(0, -2);
                    }
                    break;
            }
        }

    }
}
