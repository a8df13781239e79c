/*
 * Type converter for ElementPadding values in a property grid. It shows the value as an expandable
 * row with an empty summary text, and lists ElementPadding's properties as its children.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Globalization;


namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel.Design
{
    class PaddingTypeConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            if (destinationType == typeof(string))
                return true;

            return base.CanConvertTo(context, destinationType);
        }


        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
                return "";

            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override bool GetPropertiesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        /// <summary>
        /// Properties are read from the ElementPadding type rather than from the value passed in,
        /// so value is ignored. The attribute filter supplied by the grid is passed on unchanged.
        /// </summary>
        public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
        {
            return TypeDescriptor.GetProperties(typeof(ElementPadding), attributes);
        }
    }
}
