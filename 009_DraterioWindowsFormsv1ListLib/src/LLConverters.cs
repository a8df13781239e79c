/*
 * Gives the library's style objects the design-time conversions they need. The generic base
 * answers two conversions itself, InstanceDescriptor for generated code and string for the
 * property grid text, and leaves every other target to ExpandableObjectConverter so the object
 * still unfolds into its properties. Each subclass below only closes it over one style type.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// The pattern of LLComboBoxButtonConverter for any style type: the designer writes the object
    /// as a call to its parameterless constructor (incomplete, so the properties follow) and the
    /// property grid shows it with empty text.
    /// </summary>
    internal class LLParameterlessConverter<T> : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Offering InstanceDescriptor is what lets the code serializer ask ConvertTo for a
            // constructor call.
            return destType == typeof(InstanceDescriptor) || base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
                return new InstanceDescriptor(typeof(T).GetConstructor(Type.EmptyTypes), null, false);
            if (destType == typeof(string))
                return "";
            return base.ConvertTo(context, culture, value, destType);
        }
    }

    /// <summary>
    /// The subclasses differ only in T, and so only in which parameterless constructor the
    /// descriptor names.
    /// </summary>
    internal class LLListBoxSelectionStyleConverter : LLParameterlessConverter<LLListBoxSelectionStyle> { }
    internal class LLListBoxSelectionStylesConverter : LLParameterlessConverter<LLListBoxSelectionStyles> { }
    internal class LLListBoxItemLocalStyleConverter : LLParameterlessConverter<LLListBoxItemLocalStyle> { }
    internal class LLRichDataGridViewCellButtonConverter : LLParameterlessConverter<LLRichDataGridViewCellButton> { }
    internal class LLRichDataGridViewCellButtonStyleConverter : LLParameterlessConverter<LLRichDataGridViewCellButtonStyle> { }
    internal class LLRichDataGridViewComboButtonConverter : LLParameterlessConverter<LLRichDataGridViewComboButton> { }
    internal class LLRichDataGridViewSelectionStylesConverter : LLParameterlessConverter<LLRichDataGridViewSelectionStyles> { }
    internal class LLRichDataGridViewCheckBoxStyleConverter : LLParameterlessConverter<LLRichDataGridViewCheckBoxStyle> { }
}
