/*
 * Type converter for MaskValidationStyle that keeps the object expandable in a property grid and
 * lets designer code serialization rebuild it through its parameterless constructor.
 */
using System;
using System.Globalization;
using System.Reflection;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;

namespace Draterio.Windows.Forms.v1.ListLib
{
    internal class MaskValidationStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Reports InstanceDescriptor as a supported target so designer code generation can
            // emit a constructor call for the object.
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
                // Points at the parameterless constructor with no arguments; isComplete false
                // tells the serializer it must also write out the object's property values.
                ConstructorInfo cInfo = typeof(MaskValidationStyle).GetConstructor(Type.EmptyTypes);
                return new InstanceDescriptor(cInfo, null, false);
            }
            if (destType == typeof(string))
            {
                // Shows no summary text beside the expandable entry.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
