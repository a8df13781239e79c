/*
 * Makes HeaderStyle values expandable in the property grid, and lets designer code serialization
 * recreate them through the parameterless HeaderStyle constructor.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    internal class HeaderStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, System.Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                return true;
            }

            return base.CanConvertTo(context, destType);
        }


        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, System.Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                ConstructorInfo ci = typeof(HeaderStyle).GetConstructor(Type.EmptyTypes);

                // isComplete is false, so the serializer adds separate statements for the object's
                // serializable properties after the constructor call.
                return new InstanceDescriptor(ci, null, false);
            }
            else if (destType == typeof(string))
            {
                // The collapsed grid row shows empty text rather than the default ToString output.
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
