/*
 * Describes the look and captions of a grid's filter drop-down: the texts for its all and empty
 * entries and its OK and cancel buttons, the drop-down's alignment and shadow, its background and
 * border styles, and its Office color schemes and visual style. The converter lets the forms
 * designer recreate the object from its parameterless constructor and then set each non-default
 * property. IsDefault and the ShouldSerialize methods let the designer skip parts that are
 * unchanged. The child styles are parented to this object, so their refresh requests pass through
 * DoRefresh to the owner held in Parent.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;

using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

using System.Drawing;
using System.Drawing.Design;

using System.Reflection;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.ListLib
{
    internal class LLRichDataGridViewFilterDropDownStyleConverter : ExpandableObjectConverter
    {
        /// <summary>
        /// InstanceDescriptor is the form the designer's code serializer asks for; every other
        /// target is handed to ExpandableObjectConverter.
        /// </summary>
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                return true;
            }

            return base.CanConvertTo(context, destType);
        }
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                System.Reflection.ConstructorInfo MyConstructor = typeof(LLRichDataGridViewFilterDropDownStyle).GetConstructor(Type.EmptyTypes);
                // With no arguments and isComplete false, the generated code calls the
                // parameterless constructor and then assigns the non-default properties one by
                // one.
                return new InstanceDescriptor(MyConstructor, null, false);
            }
            else if (destType == typeof(string))
            {
                // Converting to string yields empty text, so the property grid shows nothing
                // beside the expandable entry.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }

    [TypeConverter(typeof(LLRichDataGridViewFilterDropDownStyleConverter))]
    [Serializable()]
    public class LLRichDataGridViewFilterDropDownStyle : IRefreshable, IDefault
    {
        /// <summary>
        /// Each initializer here matches its property's DefaultValue attribute and the value
        /// IsDefault compares against, so all three must change together.
        /// </summary>
        protected DropDownShadowTypes PDropDownShadowType = DropDownShadowTypes.None;
        protected LeftRightAlignment PDropDownAlignment = LeftRightAlignment.Left;

        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected BorderStyle PBorderStyle = new BorderStyle();

        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Default;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Black;

        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;

        /// <summary>
        /// Captions for the all and empty entries and the two buttons. Their properties are marked
        /// Localizable, so a localized form can keep these texts in resources.
        /// </summary>
        protected string PAllText = "(All)";
        protected string PEmptyText = "(Empty)";
        protected string POkText = "Ok";
        protected string PCancelText = "Cancel";

        /// <summary>
        /// Owner that receives forwarded refreshes; while it is null, the DoRefresh overloads do
        /// nothing.
        /// </summary>
        internal IRefreshable Parent;
        //***************
        public LLRichDataGridViewFilterDropDownStyle()
        {
            // Parenting the children here makes their refresh requests reach this object's
            // DoRefresh.
            PBackgroundStyle.Parent = this;
            PBorderStyle.Parent = this;
        }
        //***************
        #region IRefreshable members
        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }


        /// <summary>
        /// True only when all eleven settings hold their initial values. Changing any one caption,
        /// for example setting OkText to "OK", makes it false, because the text comparison is
        /// case-sensitive.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // Drives whether the designer writes this object.
                return (PBackgroundStyle.IsDefault &&
                        PEmptyText == "(Empty)" &&
                        POffice2007Scheme == Office2007Schemes.Black &&
                        PBorderStyle.IsDefault &&
                        PDropDownAlignment == LeftRightAlignment.Left &&
                        PDropDownShadowType == DropDownShadowTypes.None &&
                        PAllText == "(All)" &&
                        POkText == "Ok" &&
                        PCancelText == "Cancel" &&
                        POffice2003Scheme == Office2003Schemes.Default &&
                        PVisualStyle == ControlVisualStyles.Office2007);
            }
        }
        #endregion
        //***************
        #region properties
        [Localizable(true)]
        [Category("Appearance")]
        [Description("Indicates the Text for Cancel button.")]
        [DefaultValue("Cancel")]
        public string CancelText
        {
            get
            {
                return PCancelText;
            }
            // Like the other plain setters in this class, it only stores the value and calls no
            // DoRefresh.
            set
            {
                PCancelText = value;
            }
        }
        [Localizable(true)]
        [Category("Appearance")]
        [Description("Indicates the Text for Ok button.")]
        [DefaultValue("Ok")]
        public string OkText
        {
            get
            {
                return POkText;
            }
            set
            {
                POkText = value;
            }
        }

        [Localizable(true)]
        [Category("Appearance")]
        [Description("Indicates the Text for (All).")]
        [DefaultValue("(All)")]
        public string AllText
        {
            get
            {
                return PAllText;
            }
            set
            {
                PAllText = value;
            }
        }

        [Localizable(true)]
        [Category("Appearance")]
        [Description("Indicates the Text for (Empty).")]
        [DefaultValue("(Empty)")]
        public string EmptyText
        {
            get
            {
                return PEmptyText;
            }
            set
            {
                PEmptyText = value;
            }
        }

        [Category("Appearance")]
        [Description("Indicates the Alignment for the DropDown part.")]
        [DefaultValue(LeftRightAlignment.Left)]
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
        [Category("Appearance")]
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


        [Category("Appearance")]
        [Description("Indicates the BackgroundStyle of Header.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                // The new style is re-parented to this object so that its own refresh requests
                // keep reaching the owner.
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
            }
        }

        /// <summary>
        /// Uses the designer's ShouldSerialize convention, so BackgroundStyle is written only when
        /// it differs from its default; BorderStyle below is handled the same way.
        /// </summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }

        [Category("Appearance")]
        [Description("Indicates the BorderStyle of of Header.")]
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
            }
        }
        public bool ShouldSerializeBorderStyle()
        {
            return !PBorderStyle.IsDefault;
        }

        [Category("Appearance")]
        [Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        [DefaultValue(Office2003Schemes.Default)]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return POffice2003Scheme;
            }
            set
            {
                POffice2003Scheme = value;
            }
        }
        [Category("Appearance")]
        [Description("Indicates the Office2007 Scheme to be used to draw the Control.")]
        [DefaultValue(Office2007Schemes.Black)]
        public Office2007Schemes Office2007Scheme
        {
            get
            {
                return POffice2007Scheme;
            }
            set
            {
                POffice2007Scheme = value;
            }
        }

        [Category("Appearance")]
        [Description("Indicates the VisualStyle of Header area.")]
        [DefaultValue(ControlVisualStyles.Office2007)]
        public ControlVisualStyles VisualStyle
        {
            get
            {
                return PVisualStyle;
            }
            set
            {
                PVisualStyle = value;
            }
        }
        #endregion
    }
}
