/*
 * Draws and configures one small button for a host control's header, in one of three forms: a
 * plain button, a drop-down button with a down arrow, or an expand/collapse button with a double
 * chevron. The host supplies the graphics, the reading direction and the expanded flag to
 * DrawButton. DrawButton picks a drawing routine from ButtonType and the visual style it inherits.
 * Style settings can be saved to XML and loaded back. On load, the first Class element that
 * matches this type is applied between BeginInit and EndInit. A KStyleManager can be attached so
 * the button joins a shared style group.
 */
#region using directives

using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.IO;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.VisualStyles;
using System.Xml;
using Draterio.Windows.Forms.v1.Common.Design;

#endregion

namespace Draterio.Windows.Forms.v1.Common
{
    [Serializable]
    [TypeConverter(typeof(HeaderButtonConverter))]
    [Designer(typeof(HeaderButtonDesigner))]
    public class HeaderButton : EditorButtonBase, IStyleManager, IXMLSerializable
    {
        #region Variables

        /// <summary>
        /// Selects which drawing routine DrawButton uses; the drop-down fields below are only
        /// stored here and are never read in this class.
        /// </summary>
        protected HeaderButtonTypes PButtonType = HeaderButtonTypes.Standard;
        protected bool PEnabled = true;
        protected Color PForeColor = SystemColors.ControlText;

        protected Control PDropDownControl = null;
        protected ContextMenuStrip PDropDownContextMenuStrip = null;
        protected DropDownShadowTypes PDropDownShadowType = DropDownShadowTypes.None;
        protected LeftRightAlignment PDropDownAlignment = LeftRightAlignment.Right;

        /// <summary>
        /// Holds the manager this button is registered with; the StyleManager setter keeps it in
        /// step with the manager's own include list.
        /// </summary>
        private KStyleManager PStyleManager = null;

        #endregion

        #region Constructor - Destructor

        public HeaderButton()
        {
        }

        #endregion

        #region IStyleManager members

        [Category("Style Manager")]
        [Description("Indicates the KStyleManager who manages the style of this control/component.")]
        [DefaultValue(null)]
        public KStyleManager StyleManager
        {
            get
            {
                return PStyleManager;
            }
            set
            {
                // The old manager is detached before the new one is stored. Assigning the same
                // manager again therefore excludes the button and includes it again, and assigning
                // null only detaches it.
                if (PStyleManager != null)
                {
                    PStyleManager.ExcludeClass(this);
                }

                PStyleManager = value;

                if (PStyleManager != null)
                {
                    PStyleManager.IncludeClass(this);
                }
            }
        }

        #endregion

        #region IsDefault Property

        [Browsable(false)]
        public override bool IsDefault
        {
            get
            {
                // True only when the base settings are default and every field declared here still
                // has its initial value; any drop-down control or menu, any shadow, Left
                // alignment, or a disabled button makes it false.
                return base.IsDefault && PButtonType == HeaderButtonTypes.Standard && PEnabled && PDropDownControl == null && PDropDownContextMenuStrip == null && PDropDownShadowType == DropDownShadowTypes.None && PDropDownAlignment == LeftRightAlignment.Right;
            }
        }

        #endregion

        #region Load & Save Style Functions

        /// <summary>
        /// Any exception from reading, parsing or applying the style is swallowed, so a missing
        /// file or malformed XML returns without error, and the button keeps whatever settings were
        /// applied before the failure.
        /// </summary>
        public void LoadStyle(string fileName)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                // Clearing the resolver stops the document from fetching external resources such
                // as DTDs or entities while it loads.
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(fileName);
                DeSerializeClass(MyXmlDocument);
            }
            catch { }
        }

        /// <summary>
        /// Same as the file overload, except that the reader is loaded as given and no resolver is
        /// set on the document.
        /// </summary>
        public void LoadStyle(XmlReader xmlReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.Load(xmlReader);
                DeSerializeClass(MyXmlDocument);
            }
            catch { }
        }

        public void LoadStyle(TextReader textReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(textReader);
                DeSerializeClass(MyXmlDocument);
            }
            catch { }
        }

        public void LoadStyle(Stream stream)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(stream);
                DeSerializeClass(MyXmlDocument);
            }
            catch { }
        }

        /// <summary>
        /// Unlike LoadStyle, the save overloads let exceptions from serialization or writing reach
        /// the caller.
        /// </summary>
        public void SaveStyle(string fileName)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(fileName);
        }

        public void SaveStyle(XmlWriter xmlWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(xmlWriter);
        }

        public void SaveStyle(TextWriter textWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(textWriter);
        }

        public void SaveStyle(Stream stream)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(stream);
        }

        /// <summary>
        /// Looks up the Class element whose Type attribute equals this object's full type name. It
        /// searches under a KWFControlStyle root first and falls back to a Style root. Only the
        /// first match is applied, and if no element matches, nothing changes.
        /// </summary>
        internal void DeSerializeClass(XmlDocument MyXmlDocument)
        {
            XmlNodeList MyXmlNodeList = MyXmlDocument.SelectNodes("/KWFControlStyle/Class[@Type='" + GetType().FullName + "']");

            if (MyXmlNodeList.Count == 0)
            {
                MyXmlNodeList = MyXmlDocument.SelectNodes("/Style/Class[@Type='" + GetType().FullName + "']");
            }

            if (MyXmlNodeList.Count > 0)
            {
                ((ISupportInitialize)this).BeginInit();
                XmlSerializer.DeSerializeObjectFromXML(this, (XmlElement)MyXmlNodeList[0]);
                ((ISupportInitialize)this).EndInit();
            }
        }

        #endregion

        #region HeaderButton Properties

        [Category("Appearance")]
        [Description("Indicates the type of the Header Button.")]
        [DefaultValue(HeaderButtonTypes.Standard)]
        public HeaderButtonTypes ButtonType
        {
            get
            {
                return PButtonType;
            }
            set
            {
                PButtonType = value;

                // Only the button's own rectangle is invalidated, so the change repaints without
                // redrawing the rest of the host.
                DoRefresh(MyButtonRectangle);
            }
        }

        [Category("Appearance")]
        [Description("Indicates the Color of the foreground items such as Arrow for DropDown and ExpandCollapse Button types to be drawn.")]
        public Color ForeColor
        {
            get
            {
                return PForeColor;
            }
            set
            {
                PForeColor = value;

                DoRefresh(MyButtonRectangle);
            }
        }

        /// <summary>
        /// The designer uses this to decide whether to persist ForeColor; the value is written only
        /// when it differs from ControlText, and ResetForeColor restores that value.
        /// </summary>
        public bool ShouldSerializeForeColor()
        {
            return !PForeColor.Equals(SystemColors.ControlText);
        }

        public void ResetForeColor()
        {
            ForeColor = SystemColors.ControlText;
        }

        [Category("Behavior")]
        [Description("Indicates whether button is enabled.")]
        [DefaultValue(true)]
        public bool Enabled
        {
            get
            {
                return PEnabled;
            }
            // The control state changes, with a repaint, only when it disagrees with the new flag.
            // Enabling moves Disabled back to Default. Disabling replaces Default, Hover or
            // Pressed with Disabled. Setting the same value again does nothing.
            set
            {
                PEnabled = value;

                if (PEnabled && MyControlState == ControlStates.Disabled)
                {
                    MyControlState = ControlStates.Default;
                    DoRefresh();
                }
                else if (!PEnabled && MyControlState != ControlStates.Disabled)
                {
                    MyControlState = ControlStates.Disabled;
                    DoRefresh();
                }
            }
        }

        [Browsable(false)]
        [Description("Gets the actual position of the HeaderButton in control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Rectangle Bounds
        {
            get
            {
                // Hidden from the property grid and never serialized; it is the same rectangle the
                // drawing routines paint into.
                return MyButtonRectangle;
            }
        }

        #endregion

        #region DropDown Properties

        [Category("DropDown")]
        [Description("Indicates the DropDown control to be shown when the button type is DropDown.")]
        [DefaultValue(null)]
        public Control DropDownControl
        {
            get
            {
                return PDropDownControl;
            }
            // The drop-down setters store the value only and trigger no repaint.
            set
            {
                PDropDownControl = value;
            }
        }

        [Category("DropDown")]
        [Description("Indicates the DropDown ContextMenuStrip to be shown when the button type is DropDown.")]
        [DefaultValue(null)]
        public ContextMenuStrip DropDownContextMenuStrip
        {
            get
            {
                return PDropDownContextMenuStrip;
            }
            set
            {
                PDropDownContextMenuStrip = value;
            }
        }

        [Category("DropDown")]
        [Description("Indicates the ShadowType for the DropDown part.")]
        [DefaultValue(DropDownShadowTypes.None)]
        public DropDownShadowTypes DropDownShadowType
        {
            get
            {
                return PDropDownShadowType;
            }
            set
            {
                PDropDownShadowType = value;
            }
        }

        [Category("DropDown")]
        [Description("Indicates the Alignment for the DropDown part.")]
        [DefaultValue(LeftRightAlignment.Right)]
        public LeftRightAlignment DropDownAlignment
        {
            get
            {
                return PDropDownAlignment;
            }
            set
            {
                PDropDownAlignment = value;
            }
        }

        #endregion DropDown Properties

        #region Drawing Functions

        /// <summary>
        /// The reading direction reaches only the Standard routine, and the expanded flag reaches
        /// only ExpandCollapse; a ButtonType outside these three cases draws nothing.
        /// </summary>
        internal void DrawButton(Graphics MyGraphics, System.Windows.Forms.RightToLeft MyRightToLeft, bool MyExpanded)
        {
            switch (PButtonType)
            {
                case HeaderButtonTypes.Standard:
                    DrawStandardButton(MyGraphics, MyRightToLeft);
                    break;

                case HeaderButtonTypes.DropDown:
                    DrawDropDownButton(MyGraphics);
                    break;

                case HeaderButtonTypes.ExpandCollapse:
                    DrawExpandCollapseButton(MyGraphics, MyExpanded);
                    break;
            }
        }

        private void DrawDropDownButton(Graphics MyGraphics)
        {
            // System style uses the operating system's button renderers. Custom, Office2003 and
            // Office2007 all share the style-driven routine, which takes its look from the
            // inherited style objects.
            switch (PVisualStyle)
            {
                case EditorButtonVisualStyles.System:
                    DrawSystemDropDownButton(MyGraphics);
                    break;

                case EditorButtonVisualStyles.Custom:
                case EditorButtonVisualStyles.Office2003:
                case EditorButtonVisualStyles.Office2007:
                    DrawStandardDropDownButton(MyGraphics);
                    break;
            }
        }

        private void DrawSystemDropDownButton(Graphics MyGraphics)
        {
            // The themed renderer is used only when themes are enabled here and the application's
            // visual styles are active; otherwise the classic ControlPaint look is drawn.
            if (PEnableThemes && ButtonRenderer.RenderMatchingApplicationState)
            {
                PushButtonState MyPushButtonState = PushButtonState.Normal;

                // Default leaves the state at Normal; only Disabled, Hover and Pressed change it.
                switch (MyControlState)
                {
                    case ControlStates.Disabled:
                        MyPushButtonState = PushButtonState.Disabled;
                        break;

                    case ControlStates.Hover:
                        MyPushButtonState = PushButtonState.Hot;
                        break;

                    case ControlStates.Pressed:
                        MyPushButtonState = PushButtonState.Pressed;
                        break;
                }

                ButtonRenderer.DrawButton(MyGraphics, MyButtonRectangle, MyPushButtonState);
                DrawDownArrow(MyGraphics, MyButtonRectangle);
            }
            else
            {
                ButtonState MyButtonState = ButtonState.Normal;

                switch (MyControlState)
                {
                    case ControlStates.Disabled:
                        MyButtonState = ButtonState.Inactive;
                        break;

                    // The classic ButtonState has no hot state, so hovering draws the same as a
                    // normal button.
                    case ControlStates.Hover:
                        MyButtonState = ButtonState.Normal;
                        break;

                    case ControlStates.Pressed:
                        MyButtonState = ButtonState.Pushed;
                        break;
                }

                // DrawComboButton paints its own arrow, so DrawDownArrow is not called in the
                // classic system style.
                ControlPaint.DrawComboButton(MyGraphics, MyButtonRectangle, MyButtonState);
            }
        }

        private void DrawStandardDropDownButton(Graphics MyGraphics)
        {
            // The stored styles are cloned so the state overrides below change only this paint
            // pass and never the button's saved settings.
            PaintStyle MyPaintStyle = (PaintStyle)PBackgroundStyle.Clone();
            BorderStyle MyButtonBorderStyle = (BorderStyle)MyBorderStyle.Clone();

            MyButtonBorderStyle.SolidColor = PBorderColor;
            // The border is always drawn solid in PBorderColor with the configured border type,
            // whatever paint type the inherited border style holds.
            MyButtonBorderStyle.PaintType = BorderPaintTypes.Solid;

            MyButtonBorderStyle.BorderType = PBorderType;

            TextStyle MyTextStyle = (TextStyle)PTextStyle.Clone();
            ForegroundImageStyle MyForegroundImageStyle = (ForegroundImageStyle)PForegroundImageStyle.Clone();

            // Default applies no override. Each of the other states layers its own border, image,
            // paint and text settings onto the clones; the disabled state passes an extra true to
            // the image and text updates.
            switch (MyControlState)
            {
                case ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateBorderStyle(MyButtonBorderStyle);
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle, true);
                    PStateStyles.DisabledStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle, true);
                    break;
                case ControlStates.Hover:
                    PStateStyles.HoverStyle.UpdateBorderStyle(MyButtonBorderStyle);
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateBorderStyle(MyButtonBorderStyle);
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(MyTextStyle);
                    break;
            }

            DrawStandardStandardButtonBackground(MyGraphics, MyButtonRectangle, MyInnerRectangle, MyButtonBorderStyle, MyPaintStyle, MyControlState);

            // The arrow is centred in the area inside the border, so thicker borders shift it
            // inward instead of drawing over them.
            DrawDownArrow(MyGraphics, MyButtonBorderStyle.GetInnerRectangle(MyButtonRectangle, MyInnerRectangle));

            // Records the shape of the border outline in MyGraphicsPath after painting, using the
            // border that includes the state overrides.
            MyGraphicsPath = MyButtonBorderStyle.GetGraphicsPath(MyButtonRectangle);
        }

        /// <summary>
        /// Draws a 5-pixel-wide solid down arrow centred in the rectangle with a 1-pixel pen in
        /// ForeColor. For a 16x16 rectangle at the origin: x = (16-4)/2 = 6 and y = (16-3)/2 = 6.
        /// The rows are (6,6)-(10,6), then (7,7)-(9,7), then the tip (8,7)-(8,8).
        /// </summary>
        private void DrawDownArrow(Graphics MyGraphics, Rectangle MyRectangle)
        {
            int MyXPos = 0;
            int MyYPos = 0;

            MyXPos = (MyRectangle.Width - 4) / 2 + MyRectangle.Left;
            MyYPos = (MyRectangle.Height - 3) / 2 + MyRectangle.Top;

            Pen MyPen = new Pen(PForeColor, 1);

            MyGraphics.DrawLine(MyPen, MyXPos, MyYPos, MyXPos + 4, MyYPos);
            MyGraphics.DrawLine(MyPen, MyXPos + 1, MyYPos + 1, MyXPos + 3, MyYPos + 1);
            MyGraphics.DrawLine(MyPen, MyXPos + 2, MyYPos + 1, MyXPos + 2, MyYPos + 2);

            // The pen is created on each call and disposed here, after its last line is drawn.
            MyPen.Dispose();
        }

        private void DrawExpandCollapseButton(Graphics MyGraphics, bool MyExpanded)
        {
            switch (PVisualStyle)
            {
                case EditorButtonVisualStyles.System:
                    DrawSystemExpandCollapseButton(MyGraphics, MyExpanded);
                    break;

                case EditorButtonVisualStyles.Custom:
                case EditorButtonVisualStyles.Office2003:
                case EditorButtonVisualStyles.Office2007:
                    DrawStandardExpandCollapseButton(MyGraphics, MyExpanded);
                    break;
            }
        }

        /// <summary>
        /// Unlike the drop-down routine, both branches fall through to the same arrow call. The
        /// classic DrawButton paints no glyph of its own, so the chevrons are always drawn here.
        /// </summary>
        private void DrawSystemExpandCollapseButton(Graphics MyGraphics, bool MyExpanded)
        {
            if (PEnableThemes && ButtonRenderer.RenderMatchingApplicationState)
            {
                PushButtonState MyPushButtonState = PushButtonState.Normal;

                switch (MyControlState)
                {
                    case ControlStates.Disabled:
                        MyPushButtonState = PushButtonState.Disabled;
                        break;

                    case ControlStates.Hover:
                        MyPushButtonState = PushButtonState.Hot;
                        break;

                    case ControlStates.Pressed:
                        MyPushButtonState = PushButtonState.Pressed;
                        break;
                }

                ButtonRenderer.DrawButton(MyGraphics, MyButtonRectangle, MyPushButtonState);
            }
            else
            {
                ButtonState MyButtonState = ButtonState.Normal;

                switch (MyControlState)
                {
                    case ControlStates.Disabled:
                        MyButtonState = ButtonState.Inactive;
                        break;

                    case ControlStates.Hover:
                        MyButtonState = ButtonState.Normal;
                        break;

                    case ControlStates.Pressed:
                        MyButtonState = ButtonState.Pushed;
                        break;
                }

                ControlPaint.DrawButton(MyGraphics, MyButtonRectangle, MyButtonState);
            }

            DrawExpandCollapseArrow(MyGraphics, MyButtonRectangle, MyExpanded);
        }

        private void DrawStandardExpandCollapseButton(Graphics MyGraphics, bool MyExpanded)
        {
            // Follows the same clone-and-override steps as the standard drop-down routine; only
            // the glyph drawn inside the border differs.
            PaintStyle MyPaintStyle = (PaintStyle)PBackgroundStyle.Clone();
            BorderStyle MyButtonBorderStyle = (BorderStyle)MyBorderStyle.Clone();

            MyButtonBorderStyle.SolidColor = PBorderColor;
            MyButtonBorderStyle.PaintType = BorderPaintTypes.Solid;

            MyButtonBorderStyle.BorderType = PBorderType;

            TextStyle MyTextStyle = (TextStyle)PTextStyle.Clone();
            ForegroundImageStyle MyForegroundImageStyle = (ForegroundImageStyle)PForegroundImageStyle.Clone();

            switch (MyControlState)
            {
                case ControlStates.Disabled:
                    PStateStyles.DisabledStyle.UpdateBorderStyle(MyButtonBorderStyle);
                    PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle, true);
                    PStateStyles.DisabledStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle, true);
                    break;
                case ControlStates.Hover:
                    PStateStyles.HoverStyle.UpdateBorderStyle(MyButtonBorderStyle);
                    PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.HoverStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
                    break;
                case ControlStates.Pressed:
                    PStateStyles.PressedStyle.UpdateBorderStyle(MyButtonBorderStyle);
                    PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
                    PStateStyles.PressedStyle.UpdatePaintStyle(MyPaintStyle);
                    PStateStyles.PressedStyle.UpdateTextStyle(MyTextStyle);
                    break;
            }

            DrawStandardStandardButtonBackground(MyGraphics, MyButtonRectangle, MyInnerRectangle, MyButtonBorderStyle, MyPaintStyle, MyControlState);

            DrawExpandCollapseArrow(MyGraphics, MyButtonBorderStyle.GetInnerRectangle(MyButtonRectangle, MyInnerRectangle), MyExpanded);

            MyGraphicsPath = MyButtonBorderStyle.GetGraphicsPath(MyButtonRectangle);
        }

        /// <summary>
        /// Draws two stacked chevrons, each 6 pixels wide, spanning 7 rows. For a 16x16 rectangle
        /// at the origin: x = 8 and y = (16-7)/2 = 4. When expanded, the apexes sit at (8,4) and
        /// (8,7), with the arms reaching (5,7)/(11,7) and (5,10)/(11,10), so both chevrons point
        /// up. When collapsed, the apexes are at (8,10) and (8,7), so both point down.
        /// </summary>
        private void DrawExpandCollapseArrow(Graphics MyGraphics, Rectangle MyRectangle, bool MyExpanded)
        {
            int MyXPos = 0;
            int MyYPos = 0;

            MyXPos = MyRectangle.Width / 2 + MyRectangle.Left;
            MyYPos = (MyRectangle.Height - 7) / 2 + MyRectangle.Top;

            Pen MyPen = new Pen(PForeColor, 1);

            // Anti-aliasing smooths the diagonal strokes. The caller's smoothing mode is saved
            // here and restored before returning, so later drawing on the same Graphics is
            // unaffected.
            SmoothingMode MySmoothingMode = MyGraphics.SmoothingMode;
            MyGraphics.SmoothingMode = SmoothingMode.AntiAlias;

            if (MyExpanded)
            {
                MyGraphics.DrawLine(MyPen, MyXPos, MyYPos, MyXPos - 3, MyYPos + 3);
                MyGraphics.DrawLine(MyPen, MyXPos, MyYPos, MyXPos + 3, MyYPos + 3);

                MyGraphics.DrawLine(MyPen, MyXPos, MyYPos + 3, MyXPos - 3, MyYPos + 6);
                MyGraphics.DrawLine(MyPen, MyXPos, MyYPos + 3, MyXPos + 3, MyYPos + 6);
            }
            else
            {
                MyGraphics.DrawLine(MyPen, MyXPos, MyYPos + 6, MyXPos - 3, MyYPos + 3);
                MyGraphics.DrawLine(MyPen, MyXPos, MyYPos + 6, MyXPos + 3, MyYPos + 3);

                MyGraphics.DrawLine(MyPen, MyXPos, MyYPos + 3, MyXPos - 3, MyYPos);
                MyGraphics.DrawLine(MyPen, MyXPos, MyYPos + 3, MyXPos + 3, MyYPos);
            }

            MyGraphics.SmoothingMode = MySmoothingMode;

            MyPen.Dispose();
        }

        #endregion
    }
}
