/*
 * Draws a divider line as one filled band centred across a control, either horizontal or vertical,
 * with an optional colour fade along its length. ELDivider keeps its look in protected fields.
 * Each of its own appearance setters, and RightToLeft, stores the value and calls DoRefresh;
 * Orientation instead swaps the control's width and height. OnPaint reads the fields on every
 * paint, builds a solid or gradient brush from VisualStyle and FadeStyle, and fills a single
 * rectangle. CalculatorButton is a separate owner-drawn control that paints a raised or sunken
 * bevel depending on whether the left mouse button is held over it, and it repaints on each mouse
 * move, press and release.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Resources;
using System.Reflection;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// A divider control with no tab stop, no text and a transparent background. Its Office2007 and
    /// Office2003 visual styles take the line colour from a theme, and any other style uses
    /// LineColor and FadeColor.
    /// </summary>
    [ToolboxItem(true)]
    [ToolboxBitmap(typeof(ELDivider),"ELDivider.ico")]
    [Designer(typeof(Design.ELDividerDesigner))]
    [LicenseProvider(typeof(KWF1LicenseProvider))]
    public class ELDivider : KControlBase
    {
        #region Property Data Members
        /// <summary>
        /// Backing fields for the public properties. Their initial values match the DefaultValue
        /// attributes and the ShouldSerialize checks below, so the designer writes none of them for
        /// a newly created divider.
        /// </summary>
        protected DividerOrientations POrientation = DividerOrientations.Horizontal;
        protected Color PLineColor                 = SystemColors.Highlight;
        protected Color PFadeColor                 = Color.Transparent;
        /// <summary>
        /// Thickness in pixels of the band across the line's direction. It also becomes the short
        /// side of the control when Orientation changes.
        /// </summary>
        protected int PLineSize                    = 2;
        protected SmoothingModes PSmoothingMode    = SmoothingModes.AntiAlias;
        protected DividerFadeStyles PFadeStyle     = DividerFadeStyles.ForwardSide;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Black;
        /// <summary>
        /// With this default, LineColor and FadeColor have no effect on drawing until VisualStyle
        /// is set to something other than Office2007 or Office2003.
        /// </summary>
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
        #endregion

        #region Constructors // Destructors
        /// <summary>Creates a Divider-Line.</summary>
        public ELDivider() : base()
        {
            // The license check runs only when the constructor is called from another assembly, so
            // dividers created by this library's own code skip it.
            if (Assembly.GetCallingAssembly() != typeof(ELDivider).Assembly)
            {
                KWF1LicenseProvider.CheckLicense(typeof(ELDivider), this);
            }
            // UserPaint together with AllPaintingInWmPaint makes all drawing happen in OnPaint.
            // DoubleBuffer renders off screen first, so gradient redraws do not flicker.
            base.SetStyle(ControlStyles.DoubleBuffer, true);
            base.SetStyle(ControlStyles.UserPaint, true);
            base.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            // This assignment goes through the TabStop member declared below, whose setter stores
            // false whatever it is given.
            TabStop = false;
        }
        #endregion

        #region Interface

        /// <summary>
        /// The inherited members below are hidden from the property grid and from designer
        /// serialization, because OnPaint does not use them.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override ImageLayout BackgroundImageLayout { get { return base.BackgroundImageLayout; } set { base.BackgroundImageLayout = value; } }
        public override RightToLeft RightToLeft
        {
            get { return base.RightToLeft; }
            // Changing RightToLeft swaps forward and backward fades on a horizontal line, so the
            // control is redrawn.
            set { base.RightToLeft = value; DoRefresh(); }
        }
        /// <summary>
        /// The setter ignores its argument and always stores false, so assigning through this
        /// property cannot turn tab stops on.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool TabStop { get { return base.TabStop; } set { base.TabStop = false; } }
        /// <summary>
        /// Both accessors pin the background to Transparent, whatever value is assigned.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Color BackColor { get { return Color.Transparent; } set { base.BackColor = Color.Transparent; } }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text { get { return base.Text; } set { base.Text = value; } }
        /// <summary>
        /// The getter returns null whatever image was stored by the setter.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Image BackgroundImage { get { return null; } set { base.BackgroundImage = value; } }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Font Font { get { return base.Font; } set { base.Font = value; } }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Color ForeColor { get { return base.ForeColor; } set { base.ForeColor = value; } }

        /// <summary>
        /// Selects where the line colour comes from. Office2007 uses the scheme's normal-state
        /// border colour, Office2003 uses the menu border colour, and any other value uses
        /// LineColor fading to FadeColor.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the Visual Style of the control.")]
        [DefaultValue(ControlVisualStyles.Office2007)]
        public Draterio.Windows.Forms.v1.Common.ControlVisualStyles VisualStyle
        {
            get { return PVisualStyle; }
            set { PVisualStyle = value; DoRefresh(); }
        }
        [Category("Appearance")]
        [Description("Indicates the Color of the DropDownArrow to be drawn.")]
        public Color LineColor
        {
            get { return PLineColor; }
            set { PLineColor = value; DoRefresh(); }
        }
        /// <summary>
        /// The designer finds this method by naming convention and writes LineColor only when it
        /// returns true. Color.Equals also compares known-colour identity, so a colour built with
        /// Color.FromArgb with the same ARGB as Highlight still counts as different and is
        /// serialized.
        /// </summary>
        public bool ShouldSerializeLineColor()
        {
            return !PLineColor.Equals(SystemColors.Highlight);
        }

        /// <summary>
        /// Resetting goes through the property setter, so DoRefresh runs as well.
        /// </summary>
        public void ResetLineColor()
        {
            LineColor = SystemColors.Highlight;
        }

        /// <summary>
        /// FadeColor is the far end of the gradient, and it is used only when VisualStyle is
        /// neither Office2007 nor Office2003; the Office styles fade to Transparent instead.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the Color of the DropDownArrow to be drawn.")]
        public Color FadeColor
        {
            get { return PFadeColor; }
            set { PFadeColor = value; DoRefresh(); }
        }
        public bool ShouldSerializeFadeColor()
        {
            return !PFadeColor.Equals(Color.Transparent);
        }

        public void ResetFadeColor()
        {
            FadeColor = Color.Transparent;
        }

        /// <summary>
        /// There is no range check. The value is used directly as the band thickness in OnPaint and
        /// as a side length when Orientation changes, and a value of 0 leaves nothing to fill.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(2)]
        [Description("Indicates the Size of the Divider Line.")]
        public int LineSize
        {
            get { return PLineSize; }
            set { PLineSize = value; DoRefresh(); }
        }

        /// <summary>
        /// Only AntiAlias changes the Graphics object; any other value leaves the Graphics at
        /// whatever mode it already has.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the SmoothingMode to be used while the Line is being drawn.")]
        [DefaultValue(SmoothingModes.AntiAlias)]
        public SmoothingModes SmoothingMode
        {
            get { return PSmoothingMode; }
            set { PSmoothingMode = value; DoRefresh(); }
        }

        /// <summary>
        /// ForwardSide fades from left to right (or top to bottom), BackwardSide fades the other
        /// way, and Center is solid in the middle and fades toward both ends. None draws a solid
        /// line.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the FadeStyle to be used while the Line is being drawn.")]
        [DefaultValue(DividerFadeStyles.ForwardSide)]
        public DividerFadeStyles FadeStyle
        {
            get { return PFadeStyle; }
            set { PFadeStyle = value; DoRefresh(); }
        }

        [Category("Appearance")]
        [DefaultValue(DividerOrientations.Horizontal)]
        [Description("Indicates the Orientation of the Line which is being drawn.")]
        public DividerOrientations Orientation
        {
            get { return POrientation; }
            set
            {
                // When the value really changes, the control is resized into the new direction.
                // For example, a horizontal divider of 200x5 with LineSize 2 becomes vertical with
                // Size(2, 200): the old width becomes the new height. Setting the same value again
                // does nothing.
                DividerOrientations oFormer = POrientation;
                POrientation = value;
                if (POrientation != oFormer)
                {
                    if (POrientation == DividerOrientations.Horizontal)
                    {
                        base.Size = new Size(base.Height, PLineSize);
                    }
                    else base.Size = new Size(PLineSize, base.Width);
                }
            }
        }

        /// <summary>
        /// The scheme is read only when VisualStyle is Office2007, to pick the border colour for
        /// the normal control state.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
        [DefaultValue(Office2007Schemes.Black)]
        public Office2007Schemes Office2007Scheme
        {
            get { return POffice2007Scheme; }
            set { POffice2007Scheme = value; DoRefresh(); }
        }
        #endregion
        /// <summary>
        /// OnPaint computes an offset that centres the band. It chooses a brush from the fade style
        /// and visual style, fills one rectangle of LineSize thickness spanning the full length,
        /// and then disposes the brush it created.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            Draterio.Windows.Forms.v1.Common.BorderStyle myBorderStyle = new Draterio.Windows.Forms.v1.Common.BorderStyle();
            if (PSmoothingMode == SmoothingModes.AntiAlias)
            {
                e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            }

            // The two branches mirror each other. The horizontal branch offsets along Y and uses a
            // 0° gradient, and the vertical branch offsets along X and uses a 90° gradient.
            if (POrientation == DividerOrientations.Horizontal)
            {
                // Centres the band vertically. Convert.ToInt32 rounds halves to even: with Height
                // 7 and LineSize 2, 2.5 gives 2, and with Height 9, 3.5 gives 4.
                int cY                  = System.Convert.ToInt32((this.Height - PLineSize) / 2d);
                Brush DrawColor         = null;
                DividerFadeStyles tmpFadeStyle;
                // Only the horizontal branch applies the right-to-left swap.
                tmpFadeStyle = RTLFadeStyles(PFadeStyle);
                switch (tmpFadeStyle)
                {
                    case DividerFadeStyles.None:
                        {
                            if (PVisualStyle == ControlVisualStyles.Office2007)
                            {
                                // The Office2007 colour is taken for the normal control state.
                                DrawColor = new SolidBrush(myBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal));
                            }
                            else if (PVisualStyle == ControlVisualStyles.Office2003)
                            {
                                DrawColor = new SolidBrush(Office2003Colors.MenuBorder);
                            }
                            else
                            {
                                DrawColor = new SolidBrush(PLineColor);
                            }
                            break;
                        }
                    case DividerFadeStyles.ForwardSide: // L -> R
                        {
                            if (PVisualStyle == ControlVisualStyles.Office2007)
                            {
                                // An angle of 0 runs the gradient along X. The first colour sits
                                // at the left edge, x = 0, and the second at x = Width.
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(0, cY, base.Width, cY + PLineSize),
                                    myBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal),
                                    Color.Transparent,
                                    0.0f);
                            }
                            else if (PVisualStyle == ControlVisualStyles.Office2003)
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(0, cY, base.Width, cY + PLineSize),
                                    Office2003Colors.MenuBorder,
                                    Color.Transparent,
                                    0.0f);
                            }
                            else
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(0, cY, base.Width, cY + PLineSize),
                                    PLineColor,
                                    PFadeColor,
                                    0.0f);
                            }
                            break;
                        }
                    case DividerFadeStyles.BackwardSide: // R -> L
                        {
                            if (PVisualStyle == ControlVisualStyles.Office2007)
                            {
                                // BackwardSide swaps the two colours, so the line starts
                                // transparent (or FadeColor) at the left and is full colour at the
                                // right.
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(0, cY, base.Width, cY + PLineSize),
                                    Color.Transparent,
                                    myBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal),
                                    0.0f);
                            }
                            else if (PVisualStyle == ControlVisualStyles.Office2003)
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(0, cY, base.Width, cY + PLineSize),
                                    Color.Transparent,
                                    Office2003Colors.MenuBorder,
                                    0.0f);
                            }
                            else
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(0, cY, base.Width, cY + PLineSize),
                                    PFadeColor,
                                    PLineColor,
                                    0.0f);
                            }

                            break;
                        }
                    case DividerFadeStyles.Center: // Center -> L + R
                        {
                            // Center starts from the same brushes as ForwardSide, and the Blend
                            // set below reshapes them.
                            if (PVisualStyle == ControlVisualStyles.Office2007)
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(0, cY, base.Width, cY + PLineSize),
                                    myBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal),
                                    Color.Transparent,
                                    0.0f);
                            }
                            else if (PVisualStyle == ControlVisualStyles.Office2003)
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(0, cY, base.Width, cY + PLineSize),
                                    Office2003Colors.MenuBorder,
                                    Color.Transparent,
                                    0.0f);
                            }
                            else
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(0, cY, base.Width, cY + PLineSize),
                                    PLineColor,
                                    PFadeColor,
                                    0.0f);
                            }
                            // add line going from left to center back to left
                            Blend Blender = new Blend();
                            // A blend factor is the share of the ending colour at each position.
                            // With factors 1, 0, 1 at positions 0, 0.5 and 1, both ends are the
                            // fade colour and the middle is the full line colour. On a 200-pixel
                            // line, x = 100 is solid and x = 50 is a half mix.
                            Blender.Factors = new float[] { 1.0F, 0.0F, 1.0F };
                            // The cast below holds because every branch of this case creates a
                            // LinearGradientBrush.
                            Blender.Positions = new float[] { 0.0F, 0.5F, 1.0F };
                            ((LinearGradientBrush)DrawColor).Blend = Blender;
                            break;
                        }
                }
                // Fills the band across the full width. With Height 10 and LineSize 2, cY is 4, so
                // pixel rows 4 and 5 are painted.
                e.Graphics.FillRectangle(DrawColor, 0, cY, base.Width, PLineSize);

                // A new brush is built on every paint, so it is released here rather than kept.
                DrawColor.Dispose();
                myBorderStyle.Dispose();
            }
            else
            {
                // Centres the band horizontally, with the same half-to-even rounding as cY.
                int cX              = System.Convert.ToInt32((this.Width - PLineSize) / 2d);
                Brush DrawColor     = null;

                // The vertical branch uses the stored fade style directly, so RightToLeft never
                // flips a vertical line.
                switch (PFadeStyle)
                {
                    case DividerFadeStyles.None:
                        {
                            if (PVisualStyle == ControlVisualStyles.Office2007)
                            {
                                DrawColor = new SolidBrush(myBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal));
                            }
                            else if (PVisualStyle == ControlVisualStyles.Office2003)
                            {
                                DrawColor = new SolidBrush(Office2003Colors.MenuBorder);
                            }
                            else
                            {
                                DrawColor = new SolidBrush(PLineColor);
                            }
                            break;
                        }
                    case DividerFadeStyles.ForwardSide: // T -> B
                        {
                            if (PVisualStyle == ControlVisualStyles.Office2007)
                            {
                                // An angle of 90 runs the gradient downward, from the first colour
                                // at the top to the second at the bottom.
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(cX, 0, cX + PLineSize, base.Height),
                                    myBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal),
                                    Color.Transparent,
                                    90.0f);
                            }
                            else if (PVisualStyle == ControlVisualStyles.Office2003)
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(cX, 0, cX + PLineSize, base.Height),
                                    Office2003Colors.MenuBorder,
                                    Color.Transparent,
                                    90.0f);
                            }
                            else
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(cX, 0, cX + PLineSize, base.Height),
                                    PLineColor,
                                    PFadeColor,
                                    90.0f);
                            }
                            break;
                        }
                    case DividerFadeStyles.BackwardSide: // B -> T
                        {
                            if (PVisualStyle == ControlVisualStyles.Office2007)
                            {
                                // BackwardSide reverses the colours, so the line is full colour at
                                // the bottom and fades toward the top.
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(cX, 0, cX + PLineSize, base.Height),
                                    Color.Transparent,
                                    myBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal),
                                    90.0f);
                            }
                            else if (PVisualStyle == ControlVisualStyles.Office2003)
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(cX, 0, cX + PLineSize, base.Height),
                                    Color.Transparent,
                                    Office2003Colors.MenuBorder,
                                    90.0f);
                            }
                            else
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(cX, 0, cX + PLineSize, base.Height),
                                    PFadeColor,
                                    PLineColor,
                                    90.0f);
                            }
                            break;
                        }
                    case DividerFadeStyles.Center: // Center -> T + B
                        {
                            if (PVisualStyle == ControlVisualStyles.Office2007)
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(cX, 0, cX + PLineSize, base.Height),
                                    myBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal),
                                    Color.Transparent,
                                    90.0f);
                            }
                            else if (PVisualStyle == ControlVisualStyles.Office2003)
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(cX, 0, cX + PLineSize, base.Height),
                                    Office2003Colors.MenuBorder,
                                    Color.Transparent,
                                    90.0f);
                            }
                            else
                            {
                                DrawColor = new LinearGradientBrush(
                                    new Rectangle(cX, 0, cX + PLineSize, base.Height),
                                    PLineColor,
                                    PFadeColor,
                                    90.0f);
                            }
                            // add line going from top to center back to top
                            Blend Blender = new Blend();
                            // These are the same factors as the horizontal Center case: the fade
                            // colour at the top and bottom, and solid line colour at mid-height.
                            Blender.Factors = new float[] { 1.0F, 0.0F, 1.0F };
                            Blender.Positions = new float[] { 0.0F, 0.5F, 1.0F };
                            ((LinearGradientBrush)DrawColor).Blend = Blender;
                            break;
                        }
                }
                // Fills a LineSize-wide column spanning the full height, starting at cX.
                e.Graphics.FillRectangle(DrawColor, cX, 0, PLineSize, base.Height);
                DrawColor.Dispose();
            }
        }

        /// <summary>
        /// Mirrors directional fades when RightToLeft is Yes. ForwardSide and BackwardSide trade
        /// places, while None and Center, and any other RightToLeft value, pass through unchanged.
        /// </summary>
        private DividerFadeStyles RTLFadeStyles(DividerFadeStyles MyFadeStyle)
        {
            if (this.RightToLeft == RightToLeft.Yes)
            {
                switch (MyFadeStyle)
                {
                    case DividerFadeStyles.ForwardSide: return DividerFadeStyles.BackwardSide;
                    case DividerFadeStyles.BackwardSide: return DividerFadeStyles.ForwardSide;
                }
            }
            return MyFadeStyle;
        }
    }

    #region CalculatorButton

    /// <summary>
    /// A small owner-drawn button that draws its own bevel and centred white text, and takes no
    /// focus itself.
    /// </summary>
    class CalculatorButton : Control
    {
        public CalculatorButton()
        {
            // Because the button is not selectable, clicks do not move focus to it. Opaque skips
            // background erasing, which is safe here because OnPaint fills the whole client area
            // first.
            base.SetStyle(ControlStyles.Selectable, false);
            base.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            base.SetStyle(ControlStyles.UserPaint, true);
            base.SetStyle(ControlStyles.ResizeRedraw, true);
            base.SetStyle(ControlStyles.DoubleBuffer, true);
            base.SetStyle(ControlStyles.CacheText, true);
            base.SetStyle(ControlStyles.Opaque, true);
        }
        /// <summary>
        /// OnPaint fills the background, then draws the four edges. Light top and left edges with
        /// black bottom and right edges give a raised look, and the reverse gives a pressed look.
        /// The text is drawn last.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle rect = new Rectangle(Point.Empty, Size);

            SolidBrush brush = new SolidBrush(BackColor);
            e.Graphics.FillRectangle(brush, rect);
            // The same brush is reused: after the fill its colour is changed to a lighter shade of
            // BackColor, so the pen built next draws in that light shade.
            brush.Color = ControlPaint.Light(BackColor);
            Pen pen = new Pen(brush);

            // The static MouseButtons and MousePosition read the current global mouse state. The
            // button shows as pressed only while the left button is held and the cursor is inside
            // it, so dragging out returns it to the raised look.
            if (MouseButtons == MouseButtons.Left && rect.Contains(PointToClient(MousePosition)))
            {
                e.Graphics.DrawLine(Pens.Black, Point.Empty, new Point(0, Height));
                e.Graphics.DrawLine(Pens.Black, Point.Empty, new Point(Width - 1, 0));
                e.Graphics.DrawLine(pen, new Point(0, Height - 1), new Point(Width - 1, Height - 1));
                e.Graphics.DrawLine(pen, new Point(Width - 1, 0), new Point(Width - 1, Height - 1));
            }
            else
            {
                e.Graphics.DrawLine(pen, Point.Empty, new Point(0, Height));
                e.Graphics.DrawLine(pen, Point.Empty, new Point(Width - 1, 0));
                e.Graphics.DrawLine(Pens.Black, new Point(0, Height - 1), new Point(Width - 1, Height - 1));
                e.Graphics.DrawLine(Pens.Black, new Point(Width - 1, 0), new Point(Width - 1, Height - 1));
            }

            // The text area is inset by 2 pixels so centred text does not overlap the bevel lines.
            rect.Inflate(-2, -2);

            StringFormat format = new StringFormat();
            format.Alignment = StringAlignment.Center;
            format.LineAlignment = StringAlignment.Center;

            // The text is always white, whatever ForeColor is set to.
            e.Graphics.DrawString(Text, Font, Brushes.White, new RectangleF(rect.Left, rect.Top, rect.Width, rect.Height), format);
            format.Dispose();

            brush.Dispose();
            pen.Dispose();
        }

        protected override void OnMouseUp(MouseEventArgs mevent)
        {
            // Repaints on release so the bevel returns to the raised look.
            Invalidate();
            base.OnMouseUp(mevent);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            // The button cannot take focus itself, so a press hands focus to the parent control if
            // it does not already have it.
            if (!Parent.Focused)
            {
                Parent.Select();
            }
            // Repaints immediately so the pressed look shows as soon as the button goes down.
            Invalidate();
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            // Repaints on every move so the bevel switches between pressed and raised as a held
            // cursor crosses the button's edge.
            Invalidate();
            base.OnMouseMove(e);
        }
    }
    #endregion
}
