/*
 * Holds the full appearance of a rich tooltip: background paint, border, background image, the
 * text and image styles for the header, middle and footer parts, and three scheme or visual-style
 * choices. Each nested style gets this instance as its Parent. Every property setter calls
 * DoRefresh, which forwards the request to this object's own Parent when one is set. Designer
 * support comes from KRichToolTipStyleConverter, the ShouldSerialize methods and the DefaultValue
 * attributes, which together keep default settings out of generated code. IsDefault, Clone and
 * Dispose each handle the same nine nested styles.
 */
using System;
using System.Security.Permissions;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.ComponentModel.Design.Serialization;
using System.Windows.Forms;
using System.ComponentModel;


namespace Draterio.Windows.Forms.v1.Common
{
    #region KRichToolTipStyle

    [TypeConverter(typeof(KRichToolTipStyleConverter))]
    [Serializable]
    public class KRichToolTipStyle : IRefreshable, IDefault,  IDisposable, ICloneable
    {
        /// <summary>
        /// This is the owner that receives refresh requests. It stays null until code in this
        /// assembly assigns it, and while it is null DoRefresh does nothing.
        /// </summary>
        internal IRefreshable Parent = null;
        /// <summary>
        /// All nine nested styles are created up front, so a fresh instance never returns null from
        /// its style properties.
        /// </summary>
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected BorderStyle PBorderStyle = new BorderStyle();
        protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
        protected TextStyle PHeaderTextStyle = new TextStyle();
        protected ForegroundImageStyle PHeaderImageStyle = new ForegroundImageStyle();
        protected TextStyle PMiddleTextStyle = new TextStyle();
        protected ForegroundImageStyle PMiddleImageStyle = new ForegroundImageStyle();
        protected TextStyle PFooterTextStyle = new TextStyle();
        protected ForegroundImageStyle PFooterImageStyle = new ForegroundImageStyle();
        /// <summary>
        /// These initial values must match the comparisons in IsDefault and the DefaultValue
        /// attributes on the matching properties. If only one of them changes, the designer and
        /// IsDefault disagree about what counts as default.
        /// </summary>
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.ButtonBar;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.ModernBlue;
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;

        #region constructor

        /// <summary>
        /// This links each nested style back to this instance. A style assigned later through a
        /// setter is linked in the same way.
        /// </summary>
        public KRichToolTipStyle()
        {
            PBackgroundStyle.Parent = this;
            PBorderStyle.Parent = this;
            PBackgroundImageStyle.Parent = this;
            PHeaderTextStyle.Parent = this;
            PHeaderImageStyle.Parent = this;
            PMiddleTextStyle.Parent = this;
            PMiddleImageStyle.Parent = this;
            PFooterTextStyle.Parent = this;
            PFooterImageStyle.Parent = this;
        }
        
        #endregion

        #region Refresh

        /// <summary>
        /// The request is only forwarded, because this class draws nothing itself. With no Parent,
        /// the request is dropped.
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
                Parent.DoRefresh();
        }

        /// <summary>
        /// The area is passed upward unchanged, so the owner can repaint only that rectangle.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
                Parent.DoRefresh(RefreshRactangle);
        }

        #endregion

        #region IDefault Members

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // The result is true only when all nine nested styles report default and each enum
                // still holds its initial value. A single changed setting anywhere makes the whole
                // style non-default.
                return
                    PBackgroundStyle.IsDefault &&
                    PBorderStyle.IsDefault &&
                    PBackgroundImageStyle.IsDefault &&
                    PHeaderTextStyle.IsDefault &&
                    PHeaderImageStyle.IsDefault &&
                    PMiddleTextStyle.IsDefault &&
                    PMiddleImageStyle.IsDefault &&
                    PFooterTextStyle.IsDefault &&
                    PFooterImageStyle.IsDefault &&
                    POffice2003Scheme == Office2003Schemes.ButtonBar &&
                    POffice2007Scheme == Office2007Schemes.ModernBlue &&
                    PVisualStyle == ControlVisualStyles.Office2007;
            }
        }

        #endregion

        #region IDisposable Members

        public void Dispose()
        {
            // Only the nine nested styles are disposed. Parent is neither disposed nor cleared.
            PBackgroundStyle.Dispose();
            PBorderStyle.Dispose();
            PBackgroundImageStyle.Dispose();
            PHeaderTextStyle.Dispose();
            PHeaderImageStyle.Dispose();
            PMiddleTextStyle.Dispose();
            PMiddleImageStyle.Dispose();
            PFooterTextStyle.Dispose();
            PFooterImageStyle.Dispose();
        }

        #endregion

        #region ICloneable Members

        public object  Clone() 
        {
            // The new instance starts with a null Parent, so the DoRefresh calls made by the
            // setters below reach no owner. The copy is detached from whatever owns this instance.
            KRichToolTipStyle NewStyle = new KRichToolTipStyle();
            // Each nested style is replaced by the result of its own Clone, and the setter points
            // that result's Parent at the new instance.
            NewStyle.BackgroundImageStyle = (BackgroundImageStyle)this.PBackgroundImageStyle.Clone();
            NewStyle.BackgroundStyle = (PaintStyle)this.PBackgroundStyle.Clone();
            NewStyle.BorderStyle = (BorderStyle)this.PBorderStyle.Clone();
            NewStyle.HeaderTextStyle = (TextStyle)this.PHeaderTextStyle.Clone();
            NewStyle.HeaderImageStyle = (ForegroundImageStyle)this.PHeaderImageStyle.Clone();
            NewStyle.MiddleTextStyle = (TextStyle)this.PMiddleTextStyle.Clone();
            NewStyle.MiddleImageStyle = (ForegroundImageStyle)this.PMiddleImageStyle.Clone();
            NewStyle.FooterTextStyle = (TextStyle)this.PFooterTextStyle.Clone();
            NewStyle.FooterImageStyle = (ForegroundImageStyle)this.PFooterImageStyle.Clone();
            // Enum values are plain copies, so later changes to either object do not affect the
            // other.
            NewStyle.Office2003Scheme = this.POffice2003Scheme;
            NewStyle.Office2007Scheme = this.POffice2007Scheme;
            NewStyle.VisualStyle = this.PVisualStyle;
            return NewStyle;
        }

        #endregion
 
        #region BackgroundStyle

        /// <summary>
        /// Content visibility makes the designer write the nested object's own properties in place
        /// instead of assigning a whole new object to this property.
        /// </summary>
        [Category("Appearance")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        [Description("Indicates the BackgroundStyle of the control.")]
        public PaintStyle BackgroundStyle
        {
            get { return PBackgroundStyle; }
            set
            {
                // The value must not be null, because the next line dereferences it. The replaced
                // style is not disposed, and its Parent still refers here.
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                DoRefresh();
            }
        }

        /// <summary>
        /// The designer finds this through the ShouldSerialize naming pattern. Returning false
        /// leaves the whole nested style out of generated code.
        /// </summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !this.PBackgroundStyle.IsDefault;
        }

        #endregion

        #region BorderStyle

        [Category("Appearance")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        [Description("Indicates the BorderStyle of the control.")]
        public BorderStyle BorderStyle
        {
            get { return PBorderStyle; }
            set 
            {
                // The same replace, link and refresh sequence is used by every style setter here.
                // Assigning one object to two properties links it to this instance twice.
                PBorderStyle = value;
                PBorderStyle.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeBorderStyle()
        {
            return !this.PBorderStyle.IsDefault;
        }

        #endregion

        #region BackgroundImageStyle

        [Category("Appearance")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        [Description("Indicates the BackgroundImageStyle of the control.")]
        public BackgroundImageStyle  BackgroundImageStyle
        {
            get { return PBackgroundImageStyle; }
            set 
            {
                // If the new background image style is not relinked, its Parent stays whatever it
                // was before the assignment.
                PBackgroundImageStyle = value;
                PBackgroundImageStyle.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeBackgroundImageStyle()
        {
            return !this.PBackgroundImageStyle.IsDefault;
        }

        #endregion

        #region HeaderTextStyle

        [Category("Appearance")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        [Description("Indicates the TextStyle of the Header part.")]
        public TextStyle HeaderTextStyle
        {
            get { return PHeaderTextStyle; }
            set
            {
                // This is the header text style. A style object taken from another tooltip style
                // is re-pointed here, so it stops reporting to its former owner through Parent.
                PHeaderTextStyle = value;
                this.PHeaderTextStyle.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeHeaderTextStyle()
        {
            return !this.PHeaderTextStyle.IsDefault;
        }

        #endregion

        #region HeaderImageStyle

        [Category("Appearance")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        [Description("Indicates the ImageStyle of the Header part.")]
        public ForegroundImageStyle HeaderImageStyle
        {
            get { return PHeaderImageStyle; }
            set 
            {
                // Header image style; like the other setters, it refreshes even when the same
                // object is assigned again.
                PHeaderImageStyle = value;
                PHeaderImageStyle.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeHeaderImageStyle()
        {
            return !this.PHeaderImageStyle.IsDefault;
        }

        #endregion

        #region MiddleTextStyle

        [Category("Appearance")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        [Description("Indicates the TextStyle of the Middle part.")]
        public TextStyle MiddleTextStyle
        {
            get { return PMiddleTextStyle; }
            set
            {
                // The middle part follows the header's pattern, so the nine style properties stay
                // symmetric for Clone and IsDefault.
                PMiddleTextStyle = value;
                this.PMiddleTextStyle.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeMiddleTextStyle()
        {
            return !this.PMiddleTextStyle.IsDefault;
        }

        #endregion

        #region MiddleImageStyle

        [Category("Appearance")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        [Description("Indicates the ImageStyle of the Middle part.")]
        public ForegroundImageStyle MiddleImageStyle
        {
            get { return PMiddleImageStyle; }
            set 
            {
                // Middle image style; a null value fails on the Parent assignment before any
                // refresh happens.
                PMiddleImageStyle = value;
                this.PMiddleImageStyle.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeMiddleImageStyle()
        {
            return !this.PMiddleImageStyle.IsDefault;
        }

        #endregion

        #region FooterTextStyle

        [Category("Appearance")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        [Description("Indicates the TextStyle of the Footer part.")]
        public TextStyle FooterTextStyle
        {
            get { return PFooterTextStyle; }
            set
            {
                // Footer text style; the setter gives no notice to the previous footer style.
                PFooterTextStyle = value;
                this.PFooterTextStyle.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeFooterTextStyle()
        {
            return !this.PFooterTextStyle.IsDefault;
        }

        #endregion

        #region FooterImageStyle

        [Category("Appearance")]
        [DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
        [Description("Indicates the ImageStyle of the Footer part.")]
        public ForegroundImageStyle FooterImageStyle
        {
            get { return PFooterImageStyle; }
            set 
            {
                // Footer image style; the last of the nine nested styles handled by the same
                // pattern.
                PFooterImageStyle = value;
                this.PFooterImageStyle.Parent = this;
                DoRefresh();
            }
        }

        /// <summary>
        /// This keeps footer image settings out of the designer code until they differ from
        /// default.
        /// </summary>
        public bool ShouldSerializeFooterImageStyle()
        {
            return !this.PFooterImageStyle.IsDefault;
        }

        #endregion

        #region Office2003Scheme

        /// <summary>
        /// Enum properties rely on DefaultValue instead of a ShouldSerialize method. The designer
        /// compares against it to decide serialization and to offer Reset.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(Office2003Schemes.ButtonBar)]
        [Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        public Office2003Schemes Office2003Scheme
        {
            get { return POffice2003Scheme; }
            set
            {
                // There is no equality check, so assigning the current value still triggers a
                // refresh.
                POffice2003Scheme = value;
                DoRefresh();
            }
        }
        #endregion

        #region Office2007Scheme

        [Category("Appearance")]
        [DefaultValue(Office2007Schemes.ModernBlue)]
        [Description("Indicates the Office2007 Scheme to be used to draw the RichToolTip.")]
        public Office2007Schemes Office2007Scheme
        {
            get { return POffice2007Scheme; }
            set
            {
                // Any value is stored and triggers a refresh, whatever VisualStyle is currently
                // set.
                POffice2007Scheme = value;
                DoRefresh();
            }
        }
        #endregion

        #region VisualStyle

        [Category("Appearance")]
        [DefaultValue(ControlVisualStyles.Office2007)]
        [Description("Indicates the VisualStyle of the Control.")]
        public ControlVisualStyles VisualStyle
        {
            get { return PVisualStyle; }
            set
            {
                // Changing the visual style only stores the value and refreshes. The scheme
                // properties keep their values.
                PVisualStyle = value;
                DoRefresh();
            }
        }
        #endregion


    }

    #endregion
}
