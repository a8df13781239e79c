/*
 * Type converter that lets the designer write a ValidationStyle value into generated code and show
 * it as an expandable entry in the property grid.
 */
namespace Draterio.Windows.Forms.v1.EntryLib
{
    using System;
    using System.ComponentModel;
    using System.ComponentModel.Design.Serialization;

    internal class ValidationStyleConverter : ExpandableObjectConverter
    {
        /// <summary>
        /// Reporting support for InstanceDescriptor tells code serialization that ConvertTo can
        /// describe how to construct the value.
        /// </summary>
        public override bool CanConvertTo(ITypeDescriptorContext context, System.Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        /// <summary>
        /// Uses the public parameterless constructor, which ValidationStyle must have or ci is
        /// null. isComplete false makes the serializer write the properties afterwards. Conversion
        /// to string returns empty grid text.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, System.Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                System.Reflection.ConstructorInfo ci = typeof(ValidationStyle).GetConstructor(System.Type.EmptyTypes);
                return new InstanceDescriptor(ci, null, false);
            }
            else if (destType == typeof(string))
            {
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
