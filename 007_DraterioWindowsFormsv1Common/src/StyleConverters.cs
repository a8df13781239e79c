/*
 * Gives the style types one shared conversion: seven empty subclasses of a single base converter,
 * so each style type can name its own converter class while all of them convert alike.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The converter shape that the style classes share: expandable in the property grid, shown
    /// with an empty text, and written by the form designer through the parameterless constructor.
    /// </summary>
    internal class StyleObjectConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Answering yes for InstanceDescriptor is what lets the form designer ask ConvertTo
            // for the code that recreates the value.
            if (destType == typeof(InstanceDescriptor))
                return true;
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            // GetType takes the runtime type, so one converter serves every style class; false
            // marks the descriptor incomplete, so the designer also writes the changed properties
            // after the constructor call. A null value goes to the base.
            if (destType == typeof(InstanceDescriptor) && value != null)
                return new InstanceDescriptor(value.GetType().GetConstructor(Type.EmptyTypes), null, false);
            else if (destType == typeof(string))
                return "";
            return base.ConvertTo(context, culture, value, destType);
        }
    }

    internal class EditBoxStyleConverter : StyleObjectConverter { }
    internal class HeaderButtonConverter : StyleObjectConverter { }
    internal class ImageSourceConverter : StyleObjectConverter { }
    internal class KRichToolTipStyleConverter : StyleObjectConverter { }
    internal class StateStylesConverter : StyleObjectConverter { }
    internal class TextIndentConverter : StyleObjectConverter { }
    internal class EditorButtonStateStylesConverter : StyleObjectConverter { }
}
