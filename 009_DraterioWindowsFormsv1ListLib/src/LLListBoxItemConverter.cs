/*
 * Lets the Windows Forms designer write LLListBoxItem values into generated code and show them as
 * expandable nodes in the property grid. Conversion to InstanceDescriptor points at the
 * parameterless constructor, and conversion to string gives empty text.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.ListLib
{
    class LLListBoxItemConverter : ExpandableObjectConverter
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
                ConstructorInfo ci = typeof(LLListBoxItem).GetConstructor(System.Type.EmptyTypes);
                // With no arguments and isComplete false, the serializer emits a plain constructor
                // call and then still writes each settable property itself.
                return new InstanceDescriptor(ci, null, false);
            }
            if (destType == typeof(string))
            {
                // The collapsed node in the property grid shows blank text rather than the value's
                // ToString result.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
