/*
 * Type converter for LLRichDataGridViewFilter. It shows the filter's properties as an expandable
 * entry in the property grid, and for designer code generation it describes any instance as a call
 * to the parameterless constructor.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;
using System.Resources;
using System.Runtime.CompilerServices;

namespace Draterio.Windows.Forms.v1.ListLib
{
    #region LLRichDataGridViewFilterConverter

    internal class LLRichDataGridViewFilterConverter : ExpandableObjectConverter
    {
        // Methods
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Declaring InstanceDescriptor support lets designer serialization ask this converter
            // for a constructor description.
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
                // The value's state is not used here. The descriptor always names the
                // parameterless constructor with no arguments, and false marks it incomplete, so
                // the serializer still writes the object's properties after construction.
                ConstructorInfo constructor = typeof(LLRichDataGridViewFilter).GetConstructor(Type.EmptyTypes);
                return new InstanceDescriptor(constructor, null, false);
            }
            if (destType == typeof(string))
            {
                // The property grid therefore shows no text beside the expandable entry.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
    #endregion LLRichDataGridViewFilterConverter
}
