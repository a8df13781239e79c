/*
 * Gives LLListViewHeaderStateStyle the same designer support as the list box item converter. The
 * generated code builds the value through its parameterless constructor and sets its properties
 * one by one, and the property grid shows it as an expandable node with an empty caption.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.ListLib
{
    class LLListViewHeaderStateStyleConverter : ExpandableObjectConverter
    {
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
                ConstructorInfo ci = typeof(LLListViewHeaderStateStyle).GetConstructor(System.Type.EmptyTypes);
                // Because isComplete is false, the code serializer still writes the properties
                // after the constructor call.
                return new InstanceDescriptor(ci, null, false);
            }
            if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
