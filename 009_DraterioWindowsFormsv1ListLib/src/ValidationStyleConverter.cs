/*
 * Type converter that lets the property grid expand ValidationStyle and lets the designer
 * serialize it through its parameterless constructor, with its string form shown blank.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.ListLib
{
    internal class ValidationStyleConverter : ExpandableObjectConverter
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
                // Null arguments with isComplete false make generated code create a default
                // instance and then set changed properties separately.
                ConstructorInfo ci = typeof(ValidationStyle).GetConstructor(Type.EmptyTypes);
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
            }
            if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
