using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Lets the designer write an LLTimeLineListItemStyle as a call to its parameterless
    /// constructor and shows an empty string in the grid instead of the type name.
    /// </summary>
    internal class LLTimeLineListItemStyleConverter : ExpandableObjectConverter
    {

        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context,
         System.Globalization.CultureInfo culture,
         object value, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                // Requires a public parameterless constructor; without one ci is null and the
                // descriptor cannot be built.
                ConstructorInfo ci = typeof(LLTimeLineListItemStyle).GetConstructor(Type.EmptyTypes);
                // isComplete false tells the serializer to also write the non-default properties
                // after construction.
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
            }
            if (destType == typeof(string))
            {
                // Empty text keeps the property grid row blank while the expandable sub-properties
                // still show.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }

    /// <summary>
    /// Represents the caption appearance settings for an LLTimeLineList.
    /// </summary>
    [Serializable]
    [TypeConverter(typeof(LLTimeLineListHeaderStyleConverter))]
    public class LLTimeLineListHeaderStyle : IRefreshable, IDefault
    {
        #region Private and Protected Members

        // Protected Members
        /// <summary>Protected member field for <b>Height</b>.</summary>
        protected int PHeight = 20;
        /// <summary>Protected member field for <b>Visible</b>.</summary>
        protected bool PVisible = true;
        /// <summary>Protected member field for <b>BackgroundStyle</b>.</summary>
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        /// <summary>Protected member field for <b>TextStyle</b>.</summary>
        protected TextStyle PTextStyle = new TextStyle();

        /// <summary>
        /// Schemes apply only when VisualStyle selects the matching Office style.
        /// </summary>
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Blue;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.ModernBlue;
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;

        protected Color PIntervalTickColor = SystemColors.ControlText;
        /// <summary>
        /// Left at its default enum value, which IsDefault compares to DashStyle.Solid.
        /// </summary>
        protected System.Drawing.Drawing2D.DashStyle PIntervalTickDashStyle;

        /// <summary>
        /// Tick and label spacing in intervals: with defaults, a tick every interval and a label
        /// every fifth.
        /// </summary>
        protected int PTickPerInterval = 1;
        protected int PTextPerInterval = 5;
        /// <summary>
        /// Standard .NET custom time format; the default gives labels such as 05:30.
        /// </summary>
        protected string PTextFormat = "mm:ss";
        protected int PTickHeight = 5;
        
        
        #endregion

        /// <summary>
        /// Set by the owning list; when null, property setters only store values.
        /// </summary>
        internal IRefreshable Parent;

        #region Constructors
        /// <summary>
        /// Initializes a new instance of <b>LLTimeLineListHeaderStyle</b> class.
        /// </summary>
        public LLTimeLineListHeaderStyle()
        {
            // Set Parent
            PBackgroundStyle.Parent = this;
            // Child styles report their own changes through this object, which forwards them to
            // Parent.
            PTextStyle.Parent = this;
        }
        #endregion

        #region General

        /// <summary>
        /// Call Parent DoRefresh()
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
                Parent.DoRefresh();
        }

        /// <summary>
        /// Call Parent DoRefresh().
        /// </summary>
        /// <param name="RefreshRactangle">Rectangle to refresh.</param>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
                Parent.DoRefresh(RefreshRactangle);
        }

        #endregion

        #region IsDefault
        /// <summary>
        /// Returns if all the properties have the default value.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            // Must list the same defaults as the field initializers and DefaultValue attributes,
            // or serialization and the reported default state disagree.
            get
            {
                // PVisible and PTickHeight are compared as well, so changing only those reports
                // the style as not default.
                return (PBackgroundStyle.IsDefault &&
                    PVisible == true &&
                    PTickHeight == 5 &&
                    PTextStyle.IsDefault &&
                    POffice2007Scheme == Office2007Schemes.ModernBlue &&
                    POffice2003Scheme == Office2003Schemes.Blue &&
                    PVisualStyle == ControlVisualStyles.Office2007 &&
                    PHeight == 20 &&
                    PIntervalTickColor == SystemColors.ControlText &&
                    PIntervalTickDashStyle == System.Drawing.Drawing2D.DashStyle.Solid &&
                    PTickPerInterval == 1 &&
                    PTextPerInterval == 5 &&
                    PTextFormat == "mm:ss" );
                
            }
        }
        #endregion

        #region Public Properties


        #region BackgroundStyle
        /// <summary>
        /// Indicates the BackgroundStyle of the Caption.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the BackgroundStyle of the Caption.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                PBackgroundStyle = value;
                // Set Parent
                PBackgroundStyle.Parent = this;
                
                DoRefresh();
            }
        }
        /// <summary>
        /// Returns if the BackgroundStyle should be serialized.
        /// </summary>
        /// <returns>True if not default otherwise False</returns>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }
        #endregion

        #region TextStyle
        /// <summary>
        /// Indicates the TextStyle of the Caption.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the TextStyle of the Caption.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public TextStyle TextStyle
        {
            get
            {
                return PTextStyle;
            }
            set
            {
                PTextStyle = value;
                // Set Parent
                PTextStyle.Parent = this;
                
                DoRefresh();
            }
        }
        /// <summary>
        /// Returns if the TextStyle should be serialized.
        /// </summary>
        /// <returns>True if not default otherwise False</returns>
        public bool ShouldSerializeTextStyle()
        {
            return !PTextStyle.IsDefault;
        }
        #endregion

        #region Office2003Scheme
        /// <summary>
        /// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(Office2003Schemes.Blue)]
        [Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return POffice2003Scheme;
            }
            set
            {
                POffice2003Scheme = value;
                DoRefresh();
            }
        }
        #endregion

        #region Office2007Scheme
        /// <summary>
        /// Indicates the Office2007 Scheme to be used to draw the Control.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(Office2007Schemes.ModernBlue)]
        [Description("Indicates the Office2007 Scheme to be used to draw the Control.")]
        public Office2007Schemes Office2007Scheme
        {
            get
            {
                return POffice2007Scheme;
            }
            set
            {
                POffice2007Scheme = value;
                DoRefresh();
            }
        }
        #endregion

        #region VisualStyle
        /// <summary>
        /// Indicates the VisualStyle of the Control.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(ControlVisualStyles.Office2007)]
        [Description("Indicates the VisualStyle of the Control.")]
        public ControlVisualStyles VisualStyle
        {
            get
            {
                return PVisualStyle;
            }
            set
            {
                PVisualStyle = value;
                DoRefresh();
            }
        }
        #endregion

        #region Height

        /// <summary>
        /// Indicates the Height of the Header part.
        /// </summary>
        [DefaultValue(20)]
        [Description("Indicates the Height of the Header part.")]
        public int Height
        {
            get
            {
                return PHeight;
            }
            set
            {
                PHeight = value;
                DoRefresh();
            }
        }
        #endregion

        #region Visible

        /// <summary>
        /// Indicates the Visibility of the Caption part.
        /// </summary>
        [DefaultValue(true)]
        [Description("Indicates the Visibility of the Caption part.")]
        public bool Visible
        {
            get
            {
                return PVisible;
            }
            set
            {
                PVisible = value;
                DoRefresh();
            }
        }
        #endregion

        #region IntervalTickColor
        /// <summary>
        /// Indicates the IntervalTickColor of the Header.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the IntervalTickColor of the Header.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Color IntervalTickColor
        {
            get
            {
                return PIntervalTickColor;
            }
            set
            {
                PIntervalTickColor = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Returns if the IntervalTickColor should be serialized.
        /// </summary>
        /// <returns>True if not default otherwise False</returns>
        public bool ShouldSerializeIntervalTickColor()
        {
            // Color has no constant DefaultValue matching a system colour, so this method decides
            // serialization instead.
            return (PIntervalTickColor != SystemColors.ControlText);
        }
        #endregion

        #region IntervalTickDashStyle

        /// <summary>
        /// Indicates the DashStyle of the IntervalTick.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(System.Drawing.Drawing2D.DashStyle.Solid)]
        [Description("Indicates the DashStyle of the IntervalTick.")]
        public System.Drawing.Drawing2D.DashStyle IntervalTickDashStyle
        {
            get
            {
                return PIntervalTickDashStyle;
            }
            set
            {
                PIntervalTickDashStyle = value;
                DoRefresh();
            }
        }
        #endregion

        #region TickPerInterval

        /// <summary>
        /// Indicates the Interval of the Tick Line.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(1)]
        [Description("Indicates the Interval of the Tick Line.")]
        public int TickPerInterval
        {
            get
            {
                return PTickPerInterval;
            }
            set
            {
                // Values are stored without range checks; zero or negative values are passed on
                // unchanged.
                PTickPerInterval = value;
                DoRefresh();
            }
        }
        #endregion
        #region TextPerInterval

        /// <summary>
        /// Indicates the Interval of the Text.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(5)]
        [Description("Indicates the Interval of the Text.")]
        public int TextPerInterval
        {
            get
            {
                return PTextPerInterval;
            }
            set
            {
                PTextPerInterval = value;
                DoRefresh();
            }
        }
        #endregion
        #region TextFormat

        /// <summary>
        /// Indicates the Format of the Text.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue("mm:ss")]
        [Description("Indicates the Format of the Text.")]
        public string TextFormat
        {
            get
            {
                return PTextFormat;
            }
            set
            {
                // Stored as given; a null or invalid format is not checked here.
                PTextFormat = value;
                DoRefresh();
            }
        }

        #endregion
        
        #region TickHeight

        /// <summary>
        /// Indicates the Height of Tick in Pixels.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(5)]
        [Description("Indicates the Height of Tick in Pixels.")]
        public int TickHeight
        {
            get
            {
                return PTickHeight;
            }
            set
            {
                PTickHeight = value;
                DoRefresh();
            }
        }

        #endregion

        #endregion
    }
}
