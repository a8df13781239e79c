/*
 * Lets the designer persist BorderStyle values by describing them as a call to its parameterless
 * constructor. It also shows an empty string in place of a text summary. The
 * ExpandableObjectConverter base still supplies the sub-property list.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;

namespace Draterio.Windows.Forms.v1.Common
{
    internal class BorderStyleConverter : ExpandableObjectConverter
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
                ConstructorInfo ctor = typeof(BorderStyle).GetConstructor(System.Type.EmptyTypes);
                // False marks the descriptor as incomplete, so the serializer also writes the
                // object's properties after constructing it.
                return new InstanceDescriptor(ctor, null, false);
            }
            else if (destType == typeof(System.String))
            {
                // The grid row text stays blank while the expanded sub-properties still appear.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
