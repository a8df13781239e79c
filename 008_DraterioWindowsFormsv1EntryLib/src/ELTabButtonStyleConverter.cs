/*
 * Lets the designer's code serializer recreate a tab button style by calling its parameterless
 * constructor. The style still expands in the property grid, and its collapsed text is an empty
 * string.
 */
namespace Draterio.Windows.Forms.v1.EntryLib
{
    using System;
    using System.ComponentModel.Design.Serialization;
    using System.ComponentModel;
    using System.Reflection;
    using System.Globalization;
    using System.ComponentModel.Design;

    internal class ELTabButtonStyleConverter : ExpandableObjectConverter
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
                ConstructorInfo Constructor = typeof(ELTabButtonStyle).GetConstructor(Type.EmptyTypes);
                // The descriptor has no arguments and isComplete set to false. This tells the
                // serializer that the constructor call alone does not reproduce the object, so its
                // properties must also be serialized separately.
                return new InstanceDescriptor(Constructor, null, false);
            }
            if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }

    }
}
