/*
 * Type converter for ELBarProgressStyle values. It keeps the value expandable in a property grid
 * and shows an empty string as its summary text.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    class ELBarProgressStyleConverter : ExpandableObjectConverter 
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, System.Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
                return true;

            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                // Uses the public parameterless constructor, with no arguments. Passing isComplete
                // false tells the code serializer that this constructor call alone does not
                // rebuild the object, so it must also write the object's properties after it.
                ConstructorInfo ctor = typeof(ELBarProgressStyle).GetConstructor(Type.EmptyTypes);
                return new InstanceDescriptor(ctor, null, false);
            }            

            // An empty summary means the collapsed grid row shows no text, only the expandable
            // sub-properties.
            if (destType == typeof(string))
                return "";

            return base.ConvertTo(context, culture, value, destType);
        }


    }
}
