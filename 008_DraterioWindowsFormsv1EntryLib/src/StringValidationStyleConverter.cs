/*
 * Lets the designer's code serializer and property grid handle a StringValidationStyle value as an
 * expandable object.
 */
using System;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    internal class StringValidationStyleConverter : ExpandableObjectConverter
    {
        #region Methods

        /// <summary>
        /// Reporting InstanceDescriptor support is what lets code generation ask ConvertTo for a
        /// constructor to emit.
        /// </summary>
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                // Describes the parameterless constructor for any value. IsComplete false tells
                // the serializer to write the object's property values as well.
                System.Reflection.ConstructorInfo info1 = typeof(StringValidationStyle).GetConstructor(Type.EmptyTypes);
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(info1, null, false);
            }
            // Returning an empty string keeps the property grid's collapsed row blank.
            if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }

        #endregion
    }
}
