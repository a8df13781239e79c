/*
 * Makes ContainerStyle values expandable in the property grid and lets the code serializer rebuild
 * them from the parameterless ContainerStyle constructor.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    internal class ContainerStyleConverter : ExpandableObjectConverter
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
                ConstructorInfo ci = typeof(ContainerStyle).GetConstructor(Type.EmptyTypes);

                // With isComplete false, the serializer writes the constructor call and then sets
                // each serializable property of the object separately.
                return new InstanceDescriptor(ci, null, false);
            }
            else if (destType == typeof(string))
            {
                // Collapsed rows in the property grid show this empty text instead of the default
                // ToString text.
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
