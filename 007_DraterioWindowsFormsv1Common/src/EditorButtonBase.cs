/*
 * Stores the appearance settings of a button drawn inside a host control: background, image, text,
 * per-state styles, border, visual style and color schemes. The component does not paint on its
 * own. A subclass or host sets MyButtonRectangle, MyInnerRectangle and MyControlState, then calls
 * DrawStandardButton, which takes either a platform-rendered path or a style-driven path. Each
 * style object is given this button as Parent, and the appearance setters call DoRefresh, which
 * passes the redraw request up to this button's own Parent. Drawing applies per-state overrides to
 * objects returned by Clone rather than to the stored fields. ShouldSerialize/Reset methods and
 * IsDefault let the designer skip values that equal their defaults.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.Security.Permissions;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Collections.Generic;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Base Class Used In CommandBar Controls.
    /// </summary>
    [Serializable,
    Designer(typeof(KBaseComponentDesigner)),
    ToolboxItem(false),
    DesignTimeVisible(false)]
    public abstract class EditorButtonBase : Component, IRefreshable, IDefault
    {
        #region [Constructors n Destructors]

        /// <summary>
        /// Base Constructor.
        /// </summary>
        public EditorButtonBase()
        {
            // Field initializers have already created the four style objects, so they can be
            // parented here; the setters that replace a style object repeat the same assignment.
            PBackgroundStyle.Parent = this;
            PForegroundImageStyle.Parent = this;
            PTextStyle.Parent = this;
            PStateStyles.Parent = this;
        }
        /// <summary>
        /// Forces the Component to release allocated resources.
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // The style objects, the cached path and the border template are released only on
            // explicit disposal (disposing true), not on the finalizer path.
            if (disposing)
            {
                PBackgroundStyle.Dispose();
                PForegroundImageStyle.Dispose();
                PTextStyle.Dispose();
                PStateStyles.Dispose();
                MyGraphicsPath.Dispose();
                MyBorderStyle.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion //[Constructors n Destructors]

        #region [Private Fields]

        /// <summary>
        /// Reference to parent IRefreshable Object.
        /// </summary>
        internal IRefreshable Parent = null;
        /// <summary>
        /// Reference to nested Control State.
        /// </summary>
        internal ControlStates MyControlState = ControlStates.Default;
        /// <summary>
        /// Holds the Part which relates to Button.
        /// </summary>
        internal Rectangle MyButtonRectangle = Rectangle.Empty;
        /// <summary>
        /// Holds the Part which relates to Button.
        /// </summary>
        internal GraphicsPath MyGraphicsPath = new GraphicsPath();
        /// <summary>
        /// Passed together with MyButtonRectangle to the border style to build the drawing path and
        /// compute the area inside the border; this class only reads it, so whoever lays the button
        /// out must set it before drawing.
        /// </summary>
        internal Rectangle MyInnerRectangle = Rectangle.Empty;
        /// <summary>
        /// Template for the border: drawing clones it and then overwrites its color, type and
        /// smoothing with this button's properties, so only its remaining settings carry through to
        /// the painted border.
        /// </summary>
        internal BorderStyle MyBorderStyle = new BorderStyle();
        /// <summary>
        /// Holds a List of the KRichToolTip Objects Attached To This Button.
        /// </summary>
        internal List<KRichToolTip> MyRichToolTipExtenders = new List<KRichToolTip>();
        /// <summary>
        /// These fields back the public appearance properties; their initial values must stay in
        /// step with IsDefault, the DefaultValue attributes and the ShouldSerialize/Reset methods.
        /// </summary>
        protected SmoothingModes PBorderSmoothingMode = SmoothingModes.Default;
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected ForegroundImageStyle PForegroundImageStyle = new ForegroundImageStyle();
        protected TextStyle PTextStyle = new TextStyle();
        /// <summary>
        /// Supplies the Disabled, Hover and Pressed overrides used during drawing; the Default and
        /// Focus states have no override here.
        /// </summary>
        protected EditorButtonStateStyles PStateStyles = new EditorButtonStateStyles();
        /// <summary>
        /// Holds Visual Style of Control.
        /// </summary>
        protected EditorButtonVisualStyles PVisualStyle = EditorButtonVisualStyles.Office2007;
        /// <summary>
        /// Indicates if this tool should be enabled themes.
        /// </summary>
        protected bool PEnableThemes = true;
        /// <summary>
        /// Holds the Border Type of Button.
        /// </summary>
        protected BorderTypes PBorderType = BorderTypes.Solid;
        /// <summary>
        /// Holds the Border Color of Button.
        /// </summary>
        protected Color PBorderColor = SystemColors.ActiveCaption;
        /// <summary>
        /// Holds Office2003 Scheme.
        /// </summary>
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.ButtonBar;
        /// <summary>
        /// Holds Office2007 Scheme.
        /// </summary>
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.ModernBlue;
        /// <summary>
        /// Holds the Cursor of Button.
        /// </summary>
        protected Cursor PCursor = Cursors.Default;
        /// <summary>
        /// Holds the Name of Component.
        /// </summary>
        protected string PName = string.Empty;

        #endregion //[Private Fields]

        #region [IRefreshable Interface]

        /// <summary>
        /// Use This Method To Force Control To Redraw Using Current Drawing Properties.
        /// </summary>
        public void DoRefresh()
        {
            // Without a Parent the request is dropped, so a button not yet attached to a host does
            // not cause any redraw.
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }
        /// <summary>
        /// Use This Method To Force Control To Redraw Using Current Drawing Properties.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            // Same forwarding, but passes the rectangle on so the host can limit the redraw to
            // that area.
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        #endregion //[IRefreshable Interface]

        #region [Properties]

        /// <summary>
        /// This reports default only when VisualStyle is Office2007, matching the field's initial
        /// value and its DefaultValue.
        /// </summary>
        [Browsable(false)]
        public virtual bool IsDefault
        {
            get
            {
                // Each term mirrors a field initializer. The color test uses Color equality, so a
                // color with the same ARGB values that was not taken from SystemColors does not
                // count as default.
                return (PBackgroundStyle.IsDefault &&
                        PForegroundImageStyle.IsDefault &&
                        PTextStyle.IsDefault &&
                        PStateStyles.IsDefault &&
                        PVisualStyle == EditorButtonVisualStyles.Office2007 &&
                        PEnableThemes == true &&
                        PBorderType == BorderTypes.Solid &&
                        PBorderColor == SystemColors.ActiveCaption &&
                        POffice2003Scheme == Office2003Schemes.ButtonBar &&
                        POffice2007Scheme == Office2007Schemes.ModernBlue &&
                        PCursor == Cursors.Default &&
                        PBorderSmoothingMode == SmoothingModes.Default);
            }
        }
        /// <summary>
        /// Indicates the name used to identify the object in code.
        /// </summary>
        [Description("Indicates the name used to identify the object in code.")]
        [Browsable(false),
        Category("Design")]
        public string Name
        {
            get
            {
                // Once the component is sited, for example on a design surface, the site's name is
                // returned and PName is ignored; the setter still writes PName, which is returned
                // only while there is no site.
                if (Site != null)
                {
                    return Site.Name;
                }
                return this.PName;
            }
            set
            {
                this.PName = value;
            }
        }
        /// <summary>
        /// Indicates the Text of the button.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the Text of the button."),
        DefaultValue(""),
        Localizable(true),
        Editor(typeof(System.ComponentModel.Design.MultilineStringEditor),typeof(System.Drawing.Design.UITypeEditor))]
        public string Text
        {
            get
            {
                // The text lives inside the TextStyle object, so replacing TextStyle replaces the
                // text as well; this setter does not call DoRefresh itself.
                return PTextStyle.Text;
            }
            set
            {
                PTextStyle.Text = value;
            }
        }
        /// <summary>
        /// Indicates the BackgroundStyle of the button.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the BackgroundStyle of the button."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                // The replacement style is parented to this button before the refresh, so it is
                // wired the same way as the one created in the constructor.
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the BackgroundStyle should be seriallized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeBackgroundStyle()
        {
            // Found by the designer through the ShouldSerialize naming convention; combined with
            // DesignerSerializationVisibility.Content, the style's contents are written only when
            // it differs from its defaults.
            return !PBackgroundStyle.IsDefault;
        }
        /// <summary>
        /// Indicates the ForegroundImageStyle of the button.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the ForegroundImageStyle of the button."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ForegroundImageStyle ForegroundImageStyle
        {
            get
            {
                return PForegroundImageStyle;
            }
            set
            {
                PForegroundImageStyle = value;
                // Same re-parenting as BackgroundStyle, so the new image style can reach this
                // button.
                PForegroundImageStyle.Parent = this;

                this.DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the ForegroundImageStyle should be seriallized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeForegroundImageStyle()
        {
            return !PForegroundImageStyle.IsDefault;
        }
        /// <summary>
        /// Indicates the TextStyle of the button.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the TextStyle of the button."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public TextStyle TextStyle
        {
            get
            {
                return PTextStyle;
            }
            set
            {
                PTextStyle = value;
                // Re-parenting is needed here as well; because the text is stored in this object,
                // the visible Text changes along with it.
                PTextStyle.Parent = this;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the TextStyle should be seriallized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeTextStyle()
        {
            return !PTextStyle.IsDefault;
        }
        /// <summary>
        /// Indicates the type of the Border to be drawn around the button.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the type of the Border to be drawn around the button."),
        DefaultValue(BorderTypes.Solid)]
        public BorderTypes BorderType
        {
            get
            {
                return PBorderType;
            }
            set
            {
                // BorderTypes.None is rejected without error: the current type stays and no
                // refresh happens, so this property can never turn the border off.
                if (value == BorderTypes.None)
                {
                    return;
                }
                PBorderType = value;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Indicates the Visual Style of the button.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the Visual Style of the button."),
        DefaultValue(EditorButtonVisualStyles.Office2007)]
        public EditorButtonVisualStyles VisualStyle
        {
            get
            {
                return PVisualStyle;
            }
            set
            {
                // No validation is done; DrawStandardButton handles System, Custom, Office2003 and
                // Office2007, and any other value draws nothing.
                PVisualStyle = value;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Causes the button to be drawn themed on supported environments.
        /// </summary>
        [Category("Appearance"),
        Description("Causes the button to be drawn themed on supported environments."),
        DefaultValue(true)]
        public bool EnableThemes
        {
            get
            {
                return PEnableThemes;
            }
            set
            {
                PEnableThemes = value;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Indicates the Color of the Border to be drawn.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the Color of the Border to be drawn.")]
        public Color BorderColor
        {
            get
            {
                return PBorderColor;
            }
            set
            {
                PBorderColor = value;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the BorderColor should be seriallized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeBorderColor()
        {
            // BorderColor has no DefaultValue attribute, so this method and ResetBorderColor tell
            // the designer the default; both must match the field initializer and IsDefault.
            return !PBorderColor.Equals(SystemColors.ActiveCaption);
        }
        /// <summary>
        /// Resets the PBorderColor to the default value.
        /// </summary>
        public void ResetBorderColor()
        {
            // Assigns through the property so that the reset also triggers a refresh.
            BorderColor = SystemColors.ActiveCaption;
        }
        /// <summary>
        /// Indicates the StateStyles of the button.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the StateStyles of the button."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public EditorButtonStateStyles StateStyles
        {
            get
            {
                return PStateStyles;
            }
            set
            {
                PStateStyles = value;
                // The new state styles are parented like the others, so later per-state changes
                // can reach this button.
                PStateStyles.Parent = this;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the PStateStyles should be seriallized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeStateStyles()
        {
            return !PStateStyles.IsDefault;
        }
        /// <summary>
        /// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003."),
        DefaultValue(Office2003Schemes.ButtonBar)]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return POffice2003Scheme;
            }
            set
            {
                // Read by DrawStandardStandardButtonBackground only when VisualStyle is Office2003
                // and the stored background is not transparent.
                POffice2003Scheme = value;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2003.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2003."),
        DefaultValue(Office2007Schemes.ModernBlue)]
        public Office2007Schemes Office2007Scheme
        {
            get
            {
                return POffice2007Scheme;
            }
            set
            {
                // Read when VisualStyle is Office2007: for the background fill when the stored
                // background is not transparent, and for the border in every case.
                POffice2007Scheme = value;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// The cursor that appears when mouse passes over the Button.
        /// </summary>
        [Category("Appearance"),
        Description("The cursor that appears when mouse passes over the Button.")]
        public Cursor Cursor
        {
            get
            {
                return PCursor;
            }
            set
            {
                PCursor = value;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the PCursor should be Serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeCursor()
        {
            // Cursor has no DefaultValue attribute, so this method and ResetCursor define the
            // default for the designer.
            return !PCursor.Equals(Cursors.Default);
        }
        /// <summary>
        /// Resets the PCursor to the default value.
        /// </summary>
        public void ResetCursor()
        {
            // Goes through the property so the reset also refreshes.
            Cursor = Cursors.Default;
        }
        /// <summary>
        /// Indicates the SmoothingMode to be used while the border is being drawn.
        /// </summary>
        [Category("Appearance"),
        Description("Indicates the SmoothingMode to be used while the border is being drawn."),
        DefaultValue(SmoothingModes.Default)]
        public SmoothingModes BorderSmoothingMode
        {
            get
            {
                return PBorderSmoothingMode;
            }
            set
            {
                // Applied to the border clone in DrawStandardStandardButton; the system path does
                // not use it.
                PBorderSmoothingMode = value;
                this.DoRefresh();
            }
        }

        #endregion

        #region [Drawing]

        protected void DrawStandardButton(Graphics MyGraphics, RightToLeft MyRightToLeft)
        {
            // System uses the platform button renderer. The other three share one style-driven
            // path, which branches on VisualStyle again for background and border.
            switch (PVisualStyle)
            {
                case EditorButtonVisualStyles.System:
                    DrawSystemStandardButton(MyGraphics, MyRightToLeft);
                    break;
                case EditorButtonVisualStyles.Custom:
                case EditorButtonVisualStyles.Office2003:
                case EditorButtonVisualStyles.Office2007:
                    DrawStandardStandardButton(MyGraphics, MyRightToLeft);
                    break;
            }
        }
        protected void DrawSystemStandardButton(Graphics MyGraphics, RightToLeft MyRightToLeft)
        {
            // Themed drawing needs the property enabled, renderer support from the OS and visual
            // styles active for at least the client area. Otherwise the classic ControlPaint
            // drawing below is used.
            if (PEnableThemes == true && VisualStyleRenderer.IsSupported == true)
            {
                if (Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled ||
                    Application.VisualStyleState == VisualStyleState.ClientAreaEnabled)
                {
                    VisualStyleRenderer MyVisualStyleRenderer = null;
                    // Maps the control state to push-button parts; Focus uses the Default part,
                    // the look of a default button.
                    switch (MyControlState)
                    {
                        case ControlStates.Default:
                            MyVisualStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Normal);
                            break;
                        case ControlStates.Disabled:
                            MyVisualStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Disabled);
                            break;
                        case ControlStates.Focus:
                            MyVisualStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Default);
                            break;
                        case ControlStates.Hover:
                            MyVisualStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Hot);
                            break;
                        case ControlStates.Pressed:
                            MyVisualStyleRenderer = new VisualStyleRenderer(VisualStyleElement.Button.PushButton.Pressed);
                            break;
                    }
                    MyVisualStyleRenderer.DrawBackground(MyGraphics, MyButtonRectangle);
                }
                else
                {
                    // The classic button is drawn 2 px narrower and shifted 2 px right, keeping
                    // the same right edge. For example, X=100 and Width=20 become X=102 and
                    // Width=18.
                    Rectangle MyDrawingRectangle = new Rectangle(MyButtonRectangle.Left + 2, MyButtonRectangle.Top, MyButtonRectangle.Width - 2, MyButtonRectangle.Height);
                    MyGraphics.FillRectangle(SystemBrushes.Control, MyDrawingRectangle);
                    // Classic drawing has no hover or focus look, so those states draw as Normal.
                    switch (MyControlState)
                    {
                        case ControlStates.Disabled:
                            ControlPaint.DrawButton(MyGraphics, MyDrawingRectangle, ButtonState.Inactive);
                            break;
                        case ControlStates.Default:
                        case ControlStates.Hover:
                        case ControlStates.Focus:
                            ControlPaint.DrawButton(MyGraphics, MyDrawingRectangle, ButtonState.Normal);
                            break;
                        case ControlStates.Pressed:
                            ControlPaint.DrawButton(MyGraphics, MyDrawingRectangle, ButtonState.Pushed);
                            break;
                    }
                }
            }
            else
            {
                // Same classic drawing as above, used when themes are disabled on this button or
                // not supported by the OS.
                Rectangle MyDrawingRectangle = new Rectangle(MyButtonRectangle.Left + 2, MyButtonRectangle.Top, MyButtonRectangle.Width - 2, MyButtonRectangle.Height);
                MyGraphics.FillRectangle(SystemBrushes.Control, MyDrawingRectangle);
                switch (MyControlState)
                {
                    case ControlStates.Disabled:
                        ControlPaint.DrawButton(MyGraphics, MyDrawingRectangle, ButtonState.Inactive);
                        break;
                    case ControlStates.Default:
                    case ControlStates.Hover:
                    case ControlStates.Focus:
                        ControlPaint.DrawButton(MyGraphics, MyDrawingRectangle, ButtonState.Normal);
                        break;
                    case ControlStates.Pressed:
                        ControlPaint.DrawButton(MyGraphics, MyDrawingRectangle, ButtonState.Pushed);
                        break;
                }
            }
            Rectangle DistanceRectangle = MyButtonRectangle;
            DistanceRectangle.Inflate(-3, -3);
            // Overrides for the current state are applied to clones, so the stored text and image
            // styles keep their values for the next paint.
            TextStyle MyDrawingTextStyle = (TextStyle)(PTextStyle.Clone());
            ForegroundImageStyle MyDrawForegroundImageStyle = (ForegroundImageStyle)(PForegroundImageStyle.Clone());
            // Only Disabled, Hover and Pressed change the clones; Default and Focus paint with the
            // base styles.
            switch (MyControlState)
            {
                case ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyDrawForegroundImageStyle);
                    PStateStyles.DisabledStyle.UpdateTextStyle(MyDrawingTextStyle);
                    break;
                case ControlStates.Hover:
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyDrawForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(MyDrawingTextStyle);
                    break;
                case ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyDrawForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(MyDrawingTextStyle);
                    break;
            }
            // Text and image are laid out against the whole MyButtonRectangle, unlike the
            // style-driven path, which first takes the area inside the border.
            RelationItemsRectangles MyRelationItemsRectangles = MyDrawingTextStyle.CalculateTextImageItemRectangle(MyGraphics, MyDrawingTextStyle.Text, MyDrawForegroundImageStyle.RealImageSize, MyButtonRectangle, MyRightToLeft, MyDrawForegroundImageStyle.ImageAlign);
            // The image is painted before the text, so text lies on top where the two overlap.
            MyDrawForegroundImageStyle.Paint(MyGraphics, MyRelationItemsRectangles.ImageRectangle, MyRightToLeft);
            MyDrawingTextStyle.Paint(MyGraphics, MyRelationItemsRectangles.TextRectangle, MyRightToLeft);
        }
        private void DrawStandardStandardButton(Graphics MyGraphics, RightToLeft MyRightToLeft)
        {
            // Every style is cloned, and the border clone gets this button's color, type and
            // smoothing before the state overrides run, so a state style can still replace those
            // values.
            PaintStyle MyDrawBackgroundStyle = (PaintStyle)(PBackgroundStyle.Clone());
            BorderStyle MyDrawBorderStyle = (BorderStyle)(MyBorderStyle.Clone());
            MyDrawBorderStyle.SolidColor = PBorderColor;
            MyDrawBorderStyle.BorderType = PBorderType;
            MyDrawBorderStyle.SmoothingMode = PBorderSmoothingMode;
            TextStyle MyDrawTextStyle = (TextStyle)(PTextStyle.Clone());
            ForegroundImageStyle MyDrawForegroundImageStyle = (ForegroundImageStyle)(PForegroundImageStyle.Clone());
            switch (MyControlState)
            {
                case ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateBorderStyle(MyDrawBorderStyle);
                    // Only the disabled state passes the extra true argument to
                    // UpdateForegroundImageStyle and UpdateTextStyle.
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyDrawForegroundImageStyle, true);
                    PStateStyles.DisabledStyle.UpdatePaintStyle(MyDrawBackgroundStyle);
                    PStateStyles.DisabledStyle.UpdateTextStyle(MyDrawTextStyle, true);
                    break;
                case ControlStates.Hover:
                    PStateStyles.HoverStyle.UpdateBorderStyle(MyDrawBorderStyle);
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyDrawForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdatePaintStyle(MyDrawBackgroundStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(MyDrawTextStyle);
                    break;
                case ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateBorderStyle(MyDrawBorderStyle);
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyDrawForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdatePaintStyle(MyDrawBackgroundStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(MyDrawTextStyle);
                    break;
            }
            // Background and border are painted first, so the image and text drawn next appear
            // above them.
            DrawStandardStandardButtonBackground(MyGraphics, MyButtonRectangle, MyInnerRectangle, MyDrawBorderStyle, MyDrawBackgroundStyle, MyControlState);
            // The layout area is the region inside the state-adjusted border, computed by the
            // border clone from the outer and inner rectangles.
            RelationItemsRectangles MyRelationItemsRectangles = MyDrawTextStyle.CalculateTextImageItemRectangle(MyGraphics, MyDrawTextStyle.Text, MyDrawForegroundImageStyle.RealImageSize, MyDrawBorderStyle.GetInnerRectangle(MyButtonRectangle, MyInnerRectangle), MyRightToLeft, MyDrawForegroundImageStyle.ImageAlign);
            MyDrawForegroundImageStyle.Paint(MyGraphics, MyRelationItemsRectangles.ImageRectangle, MyRightToLeft);
            MyDrawTextStyle.Paint(MyGraphics, MyRelationItemsRectangles.TextRectangle, MyRightToLeft);
            // The outline of the state-adjusted border around the button rectangle is kept in
            // MyGraphicsPath beyond this call and released by Dispose; this uses the one-rectangle
            // overload, not the two-rectangle path used for painting.
            this.MyGraphicsPath = MyDrawBorderStyle.GetGraphicsPath(MyButtonRectangle);
        }
        internal void DrawStandardStandardButtonBackground(Graphics MyGraphics, Rectangle MyDrawRectangle, Rectangle MyDistanceRectangle, BorderStyle MyDrawBorderStyle, PaintStyle MyDrawBackgroundStyle, ControlStates MyDrawControlState)
        {
            // One path, built from both rectangles, is shared by the background fill and the
            // border painter, then disposed at the end of the method.
            GraphicsPath MyDrawGraphicsPath = MyDrawBorderStyle.GetGraphicsPath(MyDrawRectangle, MyDistanceRectangle);
            // The transparency test reads the stored PBackgroundStyle, not the state-adjusted
            // clone, so a state override of PaintType does not change which branch runs.
            if (this.PVisualStyle == EditorButtonVisualStyles.Office2007 &&
                this.PBackgroundStyle.PaintType != PaintTypes.Transparent)
            {
                // The final argument tells the painter whether the border type is None.
                MyDrawBackgroundStyle.PaintOffice2007BackgroundPath(MyGraphics, MyDrawRectangle, MyDrawGraphicsPath, this.POffice2007Scheme, Office2007BackgroundItem.Button, MyDrawControlState, MyDrawBorderStyle.BorderType == BorderTypes.None);
            }
            else if (this.PVisualStyle == EditorButtonVisualStyles.Office2003 &&
                     this.PBackgroundStyle.PaintType != PaintTypes.Transparent)
            {
                MyDrawBackgroundStyle.PaintOffice2003Path(MyGraphics, MyDrawRectangle, MyDrawGraphicsPath, this.POffice2003Scheme, MyDrawControlState, MyDrawBorderStyle.BorderType == BorderTypes.None);
            }
            else
            {
                // Reached for Custom or System styles, and for an Office style whose stored
                // background is transparent; the plain path fill is used.
                MyDrawBackgroundStyle.PaintPath(MyGraphics, MyDrawGraphicsPath, MyDrawRectangle, MyDrawBorderStyle.BorderType == BorderTypes.None);
            }
            if (this.PVisualStyle == EditorButtonVisualStyles.Office2007)
            {
                // Office2007 borders are painted along the shared path with the Office2007 scheme
                // and current state, independent of the background branch.
                MyDrawBorderStyle.PaintOffice2007WithGraphicsPath(MyGraphics, MyDrawGraphicsPath, this.POffice2007Scheme, MyDrawControlState);
            }
            else
            {
                // Other styles use the rectangle-based painter; the flag is true only for
                // Office2003, and ToolStripEnd is passed as that style's border color choice.
                MyDrawBorderStyle.Paint(MyGraphics, MyDrawRectangle, MyDistanceRectangle, this.PVisualStyle == EditorButtonVisualStyles.Office2003, Office2003BorderColors.ToolStripEnd);
            }
            MyDrawGraphicsPath.Dispose();
        }
        #endregion [Drawing]

    }
}
