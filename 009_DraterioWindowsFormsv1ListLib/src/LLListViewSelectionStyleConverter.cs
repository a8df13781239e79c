/*
 * Type converter for LLListViewSelectionStyle, used by the property grid and by designer
 * serialization. CanConvertTo adds InstanceDescriptor as a target, and ConvertTo answers it with
 * the parameterless constructor. String conversion returns an empty string, so the collapsed grid
 * row shows no text.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.ListLib
{
    //Custom ExpandableObjectConverter
    internal class LLListViewSelectionStyleConverter :
          ExpandableObjectConverter
    {
        public override bool CanConvertTo(
          ITypeDescriptorContext context, Type destType)
        {
            // Allow conversion to an instance descriptor
            if (destType == typeof(
              System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context,
          CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(
              System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {

                // isComplete is false, so the serializer emits a no-argument construction and then
                // writes the object's properties itself.
                System.Reflection.ConstructorInfo ctor =
                    typeof(LLListViewSelectionStyle).GetConstructor(Type.EmptyTypes);
                // Time to build our instance descriptor for serialization back to the designer
                // host
                return new System.ComponentModel.Design.
                  Serialization.InstanceDescriptor(ctor, null, false);
            }
            else if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
