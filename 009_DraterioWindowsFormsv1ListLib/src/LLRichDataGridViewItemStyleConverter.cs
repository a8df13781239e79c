using System;
using System.Reflection;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Converts the <see cref="LLRichDataGridViewItemStyle"/> class from one data type to another.
    /// </summary>
    internal class LLRichDataGridViewItemStyleConverter : ExpandableObjectConverter
    {
        /// <summary>
        /// Determines if the converter can convert the object to the specified type.
        /// </summary>
        /// <returns>true if the converter can convert the object to the specified type; otherwise, false.</returns>

        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Allowing InstanceDescriptor lets the designer write this style to code as a
            // constructor call.
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }

            return base.CanConvertTo(context, destType);
        }

        /// <summary>
        /// Converts the given object to the specified type.
        /// </summary>
        /// <returns>The converted object.</returns>

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                ConstructorInfo ci = typeof(LLRichDataGridViewItemStyle).GetConstructor(Type.EmptyTypes);
                // The descriptor names only the parameterless constructor and is marked
                // incomplete, so the designer then serializes the changed properties separately.
                return new InstanceDescriptor(ci, null, false);
            }

            if (destType == typeof(string))
            {
                // An empty string keeps the property grid row blank; the values show only when it
                // is expanded.
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
