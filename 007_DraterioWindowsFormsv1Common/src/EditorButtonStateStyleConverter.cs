/*
 * Converter for EditorButtonStateStyle that works like the border style converter. Designer
 * serialization recreates the value by calling its parameterless constructor and then restores its
 * properties. String conversion yields an empty summary, and the base class keeps the value
 * expandable.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;

namespace Draterio.Windows.Forms.v1.Common
{
    internal class EditorButtonStateStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(InstanceDescriptor)) return true;
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                ConstructorInfo ctor = typeof(EditorButtonStateStyle).GetConstructor(Type.EmptyTypes);
                // Null arguments match the empty parameter list. False tells the serializer to
                // emit the property values separately.
                return new InstanceDescriptor(ctor, null, false);
            }
            else if (destType == typeof(System.String))
            {
                // Blank text avoids a type-name summary in the grid.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
