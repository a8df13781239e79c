/*
 * Supports designer code generation for ELListBoxItem by describing each item as a call to its
 * parameterless constructor. In the property grid, the item appears as an expandable node with
 * empty text.
 */
namespace Draterio.Windows.Forms.v1.EntryLib
{
    using System;
    using System.ComponentModel;
    using System.Reflection;

    class ELListBoxItemConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Advertising InstanceDescriptor support is what lets the code serializer ask
            // ConvertTo for a constructor description.
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                ConstructorInfo ci = typeof(ELListBoxItem).GetConstructor(new Type[] {});
                // Null arguments match the empty constructor signature. Because isComplete is
                // false, the serializer also writes the item's properties after the constructor
                // call.
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
            }
            if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
