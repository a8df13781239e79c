/*
 * Paints an editor button inside a rich data grid cell as a standard, drop-down or spin button,
 * and saves or loads its appearance as XML. DrawButton is the entry point: it picks a routine from
 * PButtonType, and each routine picks either system rendering or custom painting from the visual
 * style. Custom painting works on clones of the stored style objects and lets the state styles
 * override them, so the stored styles never change. A spin button has two halves, each with its
 * own rectangle and state: MyButtonRectangle with MyControlState holds the up arrow, and
 * MyButtonRectangle2 with MyControlState2 holds the down arrow. Setters that change the look call
 * DoRefresh, and the StyleManager setter moves this object's registration from one manager to
 * another.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
    using Draterio.Windows.Forms.v1.Common;
    using Draterio.Windows.Forms.v1.ListLib.Design;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Design;
    using System.Drawing.Drawing2D;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;
    using System.Windows.Forms.VisualStyles;
    using System.Xml;
    using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

    [Serializable, Designer(typeof(LLRichDataGridViewCellButtonDesigner)), TypeConverter(typeof(LLRichDataGridViewCellButtonConverter))]
    public class LLRichDataGridViewCellButton : EditorButtonBase, IStyleManager, IXMLSerializable
    {
        /// <summary>
        /// Chooses which drawing routine DrawButton runs, and also decides whether Bounds covers
        /// one rectangle or the two spin halves together.
        /// </summary>
        protected LLRichDataGridViewCellButtonTypes PButtonType;
        protected Color PForeColor = SystemColors.ControlText;
        protected LeftRightAlignment PButtonPosition = LeftRightAlignment.Right;
        protected Shortcut PSecondShortcut;
        protected bool PEnabled = true;
        protected Control PDropDownControl;
        protected ContextMenuStrip PDropDownContextMenuStrip;
        protected DropDownShadowTypes PDropDownShadowType;
        protected LeftRightAlignment PDropDownAlignment = LeftRightAlignment.Right;
        protected Shortcut PShortcut;
        /// <summary>
        /// Lower half of a spin button. Bounds takes its width from this rectangle, and its bottom
        /// edge from this rectangle's bottom.
        /// </summary>
        internal Rectangle MyButtonRectangle2 = Rectangle.Empty;
        /// <summary>
        /// State of the lower spin half, kept apart from MyControlState so each half can show hover
        /// or pressed on its own. The Enabled setter does not change it.
        /// </summary>
        internal ControlStates MyControlState2;
        internal BorderStyle MyBorderStyle2 = new BorderStyle();
        /// <summary>
        /// Kept so the StyleManager setter can unregister this object from the old manager before
        /// it registers with a new one.
        /// </summary>
        private KStyleManager PStyleManager;

        public LLRichDataGridViewCellButton()
        {
        }

        /// <summary>
        /// Draws a 5-pixel-wide, 3-pixel-tall downward triangle centred in the rectangle: a 5-pixel
        /// row, then a 3-pixel row, then the single tip pixel. Example: Left 10, Width 15 gives x =
        /// (15-5)/2+10 = 15, so the rows span 15 to 19 and leave 5 pixels free on each side.
        /// Because of integer division, an odd leftover pixel goes to the right or bottom side.
        /// </summary>
        private void DrawDownArrow(Graphics MyGraphics, Rectangle MyRectangle)
        {
            int x = 0;
            int y = 0;
            x = ((MyRectangle.Width - 5) / 2) + MyRectangle.Left;
            y = ((MyRectangle.Height - 3) / 2) + MyRectangle.Top;
            Pen pen = new Pen(this.PForeColor, 1f);
            MyGraphics.DrawLine(pen, x, y, x + 4, y);
            MyGraphics.DrawLine(pen, x + 1, y + 1, x + 3, y + 1);
            MyGraphics.DrawLine(pen, x + 2, y + 1, x + 2, y + 2);
            pen.Dispose();
        }

        /// <summary>
        /// Looks for a Class element whose Type attribute equals this object's runtime full type
        /// name, so a subclass looks for its own name. It checks the KWFControlStyle root first and
        /// the Style root second. Only the first match is applied, and no match leaves every
        /// setting unchanged. The BeginInit/EndInit pair brackets the property writes.
        /// </summary>
        internal void DeSerializeClass(XmlDocument MyXmlDocument)
        {
            XmlNodeList list = MyXmlDocument.SelectNodes("/KWFControlStyle/Class[@Type='" + base.GetType().FullName + "']");
            if (list.Count == 0)
            {
                list = MyXmlDocument.SelectNodes("/Style/Class[@Type='" + base.GetType().FullName + "']");
            }
            if (list.Count > 0)
            {
                ((ISupportInitialize) this).BeginInit();
                XmlSerializer.DeSerializeObjectFromXML(this, (XmlElement) list[0]);
                ((ISupportInitialize) this).EndInit();
            }
        }

        /// <summary>
        /// Bounds covers both halves of a spin button, so a button with zero width or height is not
        /// painted at all. Button types other than the three shown draw nothing.
        /// </summary>
        internal void DrawButton(Graphics MyGraphics, RightToLeft MyRightToLeft)
        {
            Rectangle bounds = this.Bounds;
            if ((bounds.Width > 0) && (this.Bounds.Height > 0))
            {
                switch (this.PButtonType)
                {
                    case LLRichDataGridViewCellButtonTypes.Standard:
                        base.DrawStandardButton(MyGraphics, MyRightToLeft);
                        return;

                    case LLRichDataGridViewCellButtonTypes.DropDown:
                        this.DrawDropDownButton(MyGraphics);
                        return;

                    case LLRichDataGridViewCellButtonTypes.Spin:
                        this.DrawSpinButton(MyGraphics);
                        return;

                    default:
                        return;
                }
            }
        }

        /// <summary>
        /// The System style uses the theme renderer or ControlPaint. The Standard, Office2003 and
        /// Office2007 styles share the custom painter. Any other style value draws nothing.
        /// </summary>
        private void DrawDropDownButton(Graphics MyGraphics)
        {
            switch (this.PVisualStyle)
            {
                case EditorButtonVisualStyles.System:
                    this.DrawSystemDropDownButton(MyGraphics);
                    return;

                case EditorButtonVisualStyles.Standard:
                case EditorButtonVisualStyles.Office2003:
                case EditorButtonVisualStyles.Office2007:
                    this.DrawStandardDropDownButton(MyGraphics);
                    return;

                default:
                    return;
            }
        }

        private void DrawSpinButton(Graphics MyGraphics)
        {
            switch (this.PVisualStyle)
            {
                case EditorButtonVisualStyles.System:
                    this.DrawSystemSpinButton(MyGraphics);
                    return;

                case EditorButtonVisualStyles.Standard:
                case EditorButtonVisualStyles.Office2003:
                case EditorButtonVisualStyles.Office2007:
                    this.DrawStandardSpinButton(MyGraphics);
                    return;

                default:
                    return;
            }
        }

        /// <summary>
        /// Works on clones of the background, border, text and image styles, so the state overrides
        /// below apply only to this paint. The border clone takes its colour, type and smoothing
        /// from the button's own properties. Normal state gets no override.
        /// </summary>
        private void DrawStandardDropDownButton(Graphics MyGraphics)
        {
            PaintStyle backgroundStyle = (PaintStyle) this.PBackgroundStyle.Clone();
            BorderStyle style2 = (BorderStyle) this.MyBorderStyle.Clone();
            style2.SolidColor = this.PBorderColor;
            style2.BorderType = this.PBorderType;
            style2.SmoothingMode = this.PBorderSmoothingMode;
            TextStyle style3 = (TextStyle) this.PTextStyle.Clone();
            ForegroundImageStyle style4 = (ForegroundImageStyle) this.PForegroundImageStyle.Clone();
            switch (this.MyControlState)
            {
                case ControlStates.Disabled:
                    this.PStateStyles.DisabledStyle.UpdateBorderStyle(style2);
                    this.PStateStyles.DisabledStyle.UpdateForegroundImageStyle(style4, true);
                    this.PStateStyles.DisabledStyle.UpdatePaintStyle(backgroundStyle);
                    this.PStateStyles.DisabledStyle.UpdateTextStyle(style3, true);
                    break;

                case ControlStates.Hover:
                    this.PStateStyles.HoverStyle.UpdateBorderStyle(style2);
                    this.PStateStyles.HoverStyle.UpdateForegroundImageStyle(style4);
                    this.PStateStyles.HoverStyle.UpdatePaintStyle(backgroundStyle);
                    this.PStateStyles.HoverStyle.UpdateTextStyle(style3);
                    break;

                case ControlStates.Pressed:
                    this.PStateStyles.PressedStyle.UpdateBorderStyle(style2);
                    this.PStateStyles.PressedStyle.UpdateForegroundImageStyle(style4);
                    this.PStateStyles.PressedStyle.UpdatePaintStyle(backgroundStyle);
                    this.PStateStyles.PressedStyle.UpdateTextStyle(style3);
                    break;
            }
            // Draws the background first. The arrow then goes inside the border's inner rectangle,
            // so it never overlaps the border.
            base.DrawStandardStandardButtonBackground(MyGraphics, this.MyButtonRectangle, this.MyInnerRectangle, style2, backgroundStyle, this.MyControlState);
            Rectangle innerRectangle = style2.GetInnerRectangle(this.MyButtonRectangle, this.MyInnerRectangle);
            this.DrawDownArrow(MyGraphics, innerRectangle);
            // Stores the outline of the border shape for the button rectangle in MyGraphicsPath
            // after every paint.
            this.MyGraphicsPath = style2.GetGraphicsPath(this.MyButtonRectangle);
        }

        private void DrawStandardSpinButton(Graphics MyGraphics)
        {
            // Combined rectangle covering both halves. Example: halves (0,0,16,10) and
            // (0,10,16,10) give (0,0,16,20).
            Rectangle rectangle = new Rectangle(this.MyButtonRectangle.Left, this.MyButtonRectangle.Top, this.MyButtonRectangle.Width, this.MyButtonRectangle.Height + this.MyButtonRectangle2.Height);
            PaintStyle backgroundStyle = (PaintStyle) this.PBackgroundStyle.Clone();
            BorderStyle style2 = (BorderStyle) this.MyBorderStyle.Clone();
            style2.SolidColor = this.PBorderColor;
            style2.BorderType = this.PBorderType;
            style2.SmoothingMode = this.PBorderSmoothingMode;
            switch (this.MyControlState)
            {
                case ControlStates.Disabled:
                    this.PStateStyles.DisabledStyle.UpdateBorderStyle(style2);
                    this.PStateStyles.DisabledStyle.UpdatePaintStyle(backgroundStyle);
                    break;

                case ControlStates.Hover:
                    this.PStateStyles.HoverStyle.UpdateBorderStyle(style2);
                    this.PStateStyles.HoverStyle.UpdatePaintStyle(backgroundStyle);
                    break;

                case ControlStates.Pressed:
                    this.PStateStyles.PressedStyle.UpdateBorderStyle(style2);
                    this.PStateStyles.PressedStyle.UpdatePaintStyle(backgroundStyle);
                    break;
            }
            // Each half paints the whole combined rectangle but is clipped to its own half. As a
            // result the border and background look like one button, while each half shows its own
            // state. The previous clip is saved first and restored afterwards, so the second half
            // and the caller are not left clipped.
            Region clip = MyGraphics.Clip;
            MyGraphics.SetClip(this.MyButtonRectangle, CombineMode.Intersect);
            base.DrawStandardStandardButtonBackground(MyGraphics, rectangle, this.MyInnerRectangle, style2, backgroundStyle, this.MyControlState);
            if (clip != null)
            {
                MyGraphics.Clip = clip;
                clip.Dispose();
            }
            else
            {
                MyGraphics.ResetClip();
            }
            // Takes fresh clones for the lower half, so the upper half's state overrides do not
            // carry over.
            backgroundStyle = (PaintStyle) this.PBackgroundStyle.Clone();
            style2 = (BorderStyle) this.MyBorderStyle.Clone();
            style2.SolidColor = this.PBorderColor;
            style2.BorderType = this.PBorderType;
            switch (this.MyControlState2)
            {
                case ControlStates.Disabled:
                    this.PStateStyles.DisabledStyle.UpdateBorderStyle(style2);
                    this.PStateStyles.DisabledStyle.UpdatePaintStyle(backgroundStyle);
                    break;

                case ControlStates.Hover:
                    this.PStateStyles.HoverStyle.UpdateBorderStyle(style2);
                    this.PStateStyles.HoverStyle.UpdatePaintStyle(backgroundStyle);
                    break;

                case ControlStates.Pressed:
                    this.PStateStyles.PressedStyle.UpdateBorderStyle(style2);
                    this.PStateStyles.PressedStyle.UpdatePaintStyle(backgroundStyle);
                    break;
            }
            Region region2 = MyGraphics.Clip;
            MyGraphics.SetClip(this.MyButtonRectangle2, CombineMode.Intersect);
            base.DrawStandardStandardButtonBackground(MyGraphics, rectangle, this.MyInnerRectangle, style2, backgroundStyle, this.MyControlState2);
            if (region2 != null)
            {
                MyGraphics.Clip = region2;
                region2.Dispose();
            }
            else
            {
                MyGraphics.ResetClip();
            }
            // The stored path covers the combined rectangle, not one half.
            this.MyGraphicsPath = style2.GetGraphicsPath(rectangle);
            Rectangle innerRectangle = style2.GetInnerRectangle(this.MyButtonRectangle, this.MyInnerRectangle);
            this.DrawUpArrow(MyGraphics, innerRectangle);
            Rectangle rectangle3 = style2.GetInnerRectangle(this.MyButtonRectangle2, this.MyInnerRectangle);
            this.DrawDownArrow(MyGraphics, rectangle3);
            // Draws a one-pixel divider along the top edge of the lower half. Its colour is the
            // border colour by default, a fixed toolstrip colour for Office2003, or an Office2007
            // scheme colour.
            Pen pen = new Pen(style2.SolidColor, 1f);
            if (this.PVisualStyle == EditorButtonVisualStyles.Office2007)
            {
                // The Office2007 divider uses one state for both halves, and Hover wins over
                // Pressed. Example: upper Pressed and lower Hover give Hover. Upper Disabled and
                // lower Normal give Disabled, taken from the upper state.
                ControlStates officeStates = this.MyControlState;
                if ((this.MyControlState == ControlStates.Hover) || (this.MyControlState2 == ControlStates.Hover))
                {
                    officeStates = ControlStates.Hover;
                }
                else if ((this.MyControlState == ControlStates.Pressed) || (this.MyControlState2 == ControlStates.Pressed))
                {
                    officeStates = ControlStates.Pressed;
                }
                pen.Color = style2.GetOffice2007BorderColor(this.POffice2007Scheme, officeStates);
            }
            else if (this.PVisualStyle == EditorButtonVisualStyles.Office2003)
            {
                pen.Color = Office2003Colors.ToolStripEnd;
            }
            MyGraphics.DrawLine(pen, this.MyButtonRectangle2.Left, this.MyButtonRectangle2.Top, this.MyButtonRectangle2.Right - 1, this.MyButtonRectangle2.Top);
            pen.Dispose();
        }

        /// <summary>
        /// The theme renderer is used only when themes are enabled on this button, visual styles
        /// are supported, and the application enables client-area styling. Otherwise the code falls
        /// through to ControlPaint.
        /// </summary>
        private void DrawSystemDropDownButton(Graphics MyGraphics)
        {
            if (this.PEnableThemes && VisualStyleRenderer.IsSupported)
            {
                if ((Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled) || (Application.VisualStyleState == VisualStyleState.ClientAreaEnabled))
                {
                    VisualStyleRenderer renderer = null;
                    switch (this.MyControlState)
                    {
                        case ControlStates.Normal:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ComboBox.DropDownButton.Normal);
                            break;

                        case ControlStates.Disabled:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ComboBox.DropDownButton.Disabled);
                            break;

                        case ControlStates.Hover:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ComboBox.DropDownButton.Hot);
                            break;

                        case ControlStates.Pressed:
                            renderer = new VisualStyleRenderer(VisualStyleElement.ComboBox.DropDownButton.Pressed);
                            break;
                    }
                    renderer.DrawBackground(MyGraphics, this.MyButtonRectangle);
                    return;
                }
            }
            // ButtonState has no hot value, so Hover is drawn as Normal in this fallback path.
            System.Windows.Forms.ButtonState state = System.Windows.Forms.ButtonState.Normal;
            switch (this.MyControlState)
            {
                case ControlStates.Disabled:
                    state = System.Windows.Forms.ButtonState.Inactive;
                    break;

                case ControlStates.Hover:
                    state = System.Windows.Forms.ButtonState.Normal;
                    break;

                case ControlStates.Pressed:
                    state = System.Windows.Forms.ButtonState.Pushed;
                    break;
            }
            ControlPaint.DrawComboButton(MyGraphics, this.MyButtonRectangle, state);
        }

        /// <summary>
        /// Paints the up half with MyControlState in MyButtonRectangle and the down half with
        /// MyControlState2 in MyButtonRectangle2. upDrawn lets the up half take the ControlPaint
        /// fallback on its own before the code goes on to the down half.
        /// </summary>
        private void DrawSystemSpinButton(Graphics MyGraphics)
        {
            bool upDrawn = false;
            if (this.PEnableThemes && VisualStyleRenderer.IsSupported)
            {
                if ((Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled) || (Application.VisualStyleState == VisualStyleState.ClientAreaEnabled))
                {
                    VisualStyleRenderer renderer = null;
                    switch (this.MyControlState)
                    {
                        case ControlStates.Normal:
                            renderer = new VisualStyleRenderer(VisualStyleElement.Spin.Up.Normal);
                            break;

                        case ControlStates.Disabled:
                            renderer = new VisualStyleRenderer(VisualStyleElement.Spin.Up.Disabled);
                            break;

                        case ControlStates.Hover:
                            renderer = new VisualStyleRenderer(VisualStyleElement.Spin.Up.Hot);
                            break;

                        case ControlStates.Pressed:
                            renderer = new VisualStyleRenderer(VisualStyleElement.Spin.Up.Pressed);
                            break;
                    }
                    renderer.DrawBackground(MyGraphics, this.MyButtonRectangle);
                    upDrawn = true;
                }
            }
            if (!upDrawn)
            {
                System.Windows.Forms.ButtonState state = System.Windows.Forms.ButtonState.Normal;
                switch (this.MyControlState)
                {
                    case ControlStates.Disabled:
                        state = System.Windows.Forms.ButtonState.Inactive;
                        break;

                    case ControlStates.Hover:
                        state = System.Windows.Forms.ButtonState.Normal;
                        break;

                    case ControlStates.Pressed:
                        state = System.Windows.Forms.ButtonState.Pushed;
                        break;
                }
                ControlPaint.DrawScrollButton(MyGraphics, this.MyButtonRectangle, ScrollButton.Up, state);
            }
            // The down half repeats the theme check and returns early once it has been themed.
            // Otherwise it falls back to ControlPaint.DrawScrollButton.
            if (this.PEnableThemes && VisualStyleRenderer.IsSupported)
            {
                if ((Application.VisualStyleState == VisualStyleState.ClientAndNonClientAreasEnabled) || (Application.VisualStyleState == VisualStyleState.ClientAreaEnabled))
                {
                    VisualStyleRenderer renderer2 = null;
                    switch (this.MyControlState2)
                    {
                        case ControlStates.Normal:
                            renderer2 = new VisualStyleRenderer(VisualStyleElement.Spin.Down.Normal);
                            break;

                        case ControlStates.Disabled:
                            renderer2 = new VisualStyleRenderer(VisualStyleElement.Spin.Down.Disabled);
                            break;

                        case ControlStates.Hover:
                            renderer2 = new VisualStyleRenderer(VisualStyleElement.Spin.Down.Hot);
                            break;

                        case ControlStates.Pressed:
                            renderer2 = new VisualStyleRenderer(VisualStyleElement.Spin.Down.Pressed);
                            break;
                    }
                    renderer2.DrawBackground(MyGraphics, this.MyButtonRectangle2);
                    return;
                }
            }
            System.Windows.Forms.ButtonState state2 = System.Windows.Forms.ButtonState.Normal;
            switch (this.MyControlState2)
            {
                case ControlStates.Disabled:
                    state2 = System.Windows.Forms.ButtonState.Inactive;
                    break;

                case ControlStates.Hover:
                    state2 = System.Windows.Forms.ButtonState.Normal;
                    break;

                case ControlStates.Pressed:
                    state2 = System.Windows.Forms.ButtonState.Pushed;
                    break;
            }
            ControlPaint.DrawScrollButton(MyGraphics, this.MyButtonRectangle2, ScrollButton.Down, state2);
        }

        /// <summary>
        /// Mirror of DrawDownArrow, with the same centring arithmetic: the tip pixel at the top,
        /// then a 3-pixel row, then a 5-pixel row.
        /// </summary>
        private void DrawUpArrow(Graphics MyGraphics, Rectangle MyRectangle)
        {
            int x = 0;
            int y = 0;
            x = ((MyRectangle.Width - 5) / 2) + MyRectangle.Left;
            y = ((MyRectangle.Height - 3) / 2) + MyRectangle.Top;
            Pen pen = new Pen(this.PForeColor, 1f);
            MyGraphics.DrawLine(pen, x + 2, y, x + 2, y + 1);
            MyGraphics.DrawLine(pen, x + 1, y + 1, x + 3, y + 1);
            MyGraphics.DrawLine(pen, x, y + 2, x + 4, y + 2);
            pen.Dispose();
        }

        /// <summary>
        /// Any exception from reading or deserializing is caught and ignored, so a missing file or
        /// malformed XML gives the caller no signal. The other LoadStyle overloads follow the same
        /// pattern with a different source.
        /// </summary>
        public void LoadStyle(string fileName)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.Load(fileName);
                this.DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }

        public void LoadStyle(Stream stream)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.Load(stream);
                this.DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }

        public void LoadStyle(TextReader textReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.Load(textReader);
                this.DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }

        public void LoadStyle(XmlReader xmlReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.Load(xmlReader);
                this.DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Goes through the property so that DoRefresh runs. Together with
        /// ShouldSerializeForeColor, this gives the designer a way to detect and restore the
        /// SystemColors.ControlText default, because ForeColor carries no DefaultValue attribute.
        /// </summary>
        public void ResetForeColor()
        {
            this.ForeColor = SystemColors.ControlText;
        }

        /// <summary>
        /// Writes a new document that holds only this object's serialized form. Unlike LoadStyle,
        /// any exception reaches the caller.
        /// </summary>
        public void SaveStyle(string fileName)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(fileName);
        }

        public void SaveStyle(Stream stream)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(stream);
        }

        public void SaveStyle(TextWriter textWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(textWriter);
        }

        public void SaveStyle(XmlWriter xmlWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(xmlWriter);
        }

        public bool ShouldSerializeForeColor()
        {
            return !this.PForeColor.Equals(SystemColors.ControlText);
        }

        /// <summary>
        /// For a spin button the height runs from the top of MyButtonRectangle to the bottom of
        /// MyButtonRectangle2, which assumes the second half sits below the first.
        /// </summary>
        [Description("Gets the actual position of the LLRichDataGridViewCellButton in LLRichDataGridViewCell control."), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Rectangle Bounds
        {
            get
            {
                if (this.PButtonType == LLRichDataGridViewCellButtonTypes.Spin)
                {
                    return new Rectangle(this.MyButtonRectangle.Left, this.MyButtonRectangle.Top, this.MyButtonRectangle2.Width, this.MyButtonRectangle2.Bottom - this.MyButtonRectangle.Top);
                }
                return this.MyButtonRectangle;
            }
        }

        /// <summary>
        /// Changes the state and repaints only when the enabled flag and the Disabled state
        /// disagree. Enabling returns the state to Normal, not to any earlier hover or pressed
        /// state.
        /// </summary>
        [Description("Indicates whether button is enabled."), Category("Behavior"), DefaultValue(true)]
        public bool Enabled
        {
            get
            {
                return this.PEnabled;
            }
            set
            {
                this.PEnabled = value;
                if (this.PEnabled && (this.MyControlState == ControlStates.Disabled))
                {
                    this.MyControlState = ControlStates.Normal;
                    this.DoRefresh();
                }
                else if (!this.PEnabled && (this.MyControlState != ControlStates.Disabled))
                {
                    this.MyControlState = ControlStates.Disabled;
                    this.DoRefresh();
                }
            }
        }

        [Category("Appearance"), Description("Indicates the position of the LLRichDataGridViewCellButton."), DefaultValue(LeftRightAlignment.Right)]
        public LeftRightAlignment ButtonPosition
        {
            get
            {
                return this.PButtonPosition;
            }
            set
            {
                this.PButtonPosition = value;
                this.DoRefresh();
            }
        }

        /// <summary>
        /// The setter only stores the value and does not repaint, and none of the drawing routines
        /// read it. The other DropDown and Shortcut setters behave the same way.
        /// </summary>
        [Category("DropDown"), Description("Indicates the DropDown control to be shown when the button type is DropDown."), DefaultValue((string) null)]
        public Control DropDownControl
        {
            get
            {
                return this.PDropDownControl;
            }
            set
            {
                this.PDropDownControl = value;
            }
        }

        [DefaultValue((string) null), Description("Indicates the DropDown ContextMenuStrip to be shown when the button type is DropDown."), Category("DropDown")]
        public ContextMenuStrip DropDownContextMenuStrip
        {
            get
            {
                return this.PDropDownContextMenuStrip;
            }
            set
            {
                this.PDropDownContextMenuStrip = value;
            }
        }

        [Description("Indicates the ShadowType for the DropDown part."), Category("DropDown"), DefaultValue(DropDownShadowTypes.None)]
        public DropDownShadowTypes DropDownShadowType
        {
            get
            {
                return this.PDropDownShadowType;
            }
            set
            {
                this.PDropDownShadowType = value;
            }
        }

        /// <summary>
        /// Unregisters from the old manager before it registers with the new one. Assigning the
        /// same manager unregisters it and registers it again. Assigning null only detaches.
        /// </summary>
        [Description("Indicates the ELStyleManager who manages the style of this control/component."), DefaultValue((string) null), Category("Style Manager")]
        public KStyleManager StyleManager
        {
            get
            {
                return this.PStyleManager;
            }
            set
            {
                if (this.PStyleManager != null)
                {
                    this.PStyleManager.ExcludeClass(this);
                }
                this.PStyleManager = value;
                if (this.PStyleManager != null)
                {
                    this.PStyleManager.IncludeClass(this);
                }
            }
        }

        [DefaultValue(LLRichDataGridViewCellButtonTypes.Standard), Category("Appearance"), Description("Indicates the type of the LLRichDataGridViewCellButton.")]
        public LLRichDataGridViewCellButtonTypes ButtonType
        {
            get
            {
                return this.PButtonType;
            }
            set
            {
                this.PButtonType = value;
                this.DoRefresh();
            }
        }

        [Category("DropDown"), DefaultValue(LeftRightAlignment.Right), Description("Indicates the Alignment for the DropDown part.")]
        public LeftRightAlignment DropDownAlignment
        {
            get
            {
                return this.PDropDownAlignment;
            }
            set
            {
                this.PDropDownAlignment = value;
            }
        }

        /// <summary>
        /// True only when the base is at its defaults and every field declared here holds its
        /// default value. The hover and pressed states are not taken into account.
        /// </summary>
        [Browsable(false)]
        public override bool IsDefault
        {
            get
            {
                return ((((((((((((base.IsDefault && (this.PButtonType == LLRichDataGridViewCellButtonTypes.Standard)) && (this.PForeColor == SystemColors.ControlText)) && (this.PButtonPosition == LeftRightAlignment.Right)) && (this.PSecondShortcut == Shortcut.None)) && this.PEnabled) && (this.PDropDownControl == null)) && (this.PDropDownContextMenuStrip == null)) && (this.PDropDownShadowType == DropDownShadowTypes.None)) && (this.PShortcut == Shortcut.None)) && (this.PDropDownControl == null)) && (this.PDropDownContextMenuStrip == null)) && (this.PDropDownShadowType == DropDownShadowTypes.None)) && (this.PDropDownAlignment == LeftRightAlignment.Right);
            }
        }

        [Category("Appearance"), Description("Indicates the Color of the Arrow for DropDown and Spin Button types to be drawn.")]
        public Color ForeColor
        {
            get
            {
                return this.PForeColor;
            }
            // Repaints because both arrow-drawing routines take their pen colour from this value.
            set
            {
                this.PForeColor = value;
                this.DoRefresh();
            }
        }

        [Category("Behavior"), Description("Indicates the Shurtcut Key of the bottom button of Spin Button."), DefaultValue(Shortcut.None)]
        public Shortcut SecondShortcut
        {
            get
            {
                return this.PSecondShortcut;
            }
            set
            {
                this.PSecondShortcut = value;
            }
        }

        [Description("Indicates the Shurtcut Key of the button."), DefaultValue(Shortcut.None), Category("Behavior")]
        public Shortcut Shortcut
        {
            get
            {
                return this.PShortcut;
            }
            set
            {
                this.PShortcut = value;
            }
        }
    }
}
