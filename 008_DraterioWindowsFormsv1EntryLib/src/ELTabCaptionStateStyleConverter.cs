/*
 * Type converter that lets the designer write an ELTabCaptionStateStyle value into generated code
 * and show it as an expandable entry in the property grid.
 */
namespace Draterio.Windows.Forms.v1.EntryLib
{
    using System;
    using System.Drawing.Design;
    using System.ComponentModel;
    using System.ComponentModel.Design.Serialization;
    using System.Windows.Forms;
    using System.Drawing.Drawing2D;

    using Draterio.Windows.Forms.v1.Common;

    internal class ELTabCaptionStateStyleConverter : ExpandableObjectConverter
    {
        /// <summary>
        /// Reporting support for InstanceDescriptor tells code serialization that ConvertTo can
        /// describe how to construct the value.
        /// </summary>
        public override bool CanConvertTo(ITypeDescriptorContext context, System.Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        /// <summary>
        /// Points at the public parameterless constructor, which the type must have or ci is null.
        /// isComplete false tells the serializer to write the object's properties after
        /// constructing it. Conversion to string returns empty text, so the collapsed grid row
        /// shows nothing.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, System.Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                System.Reflection.ConstructorInfo ci = typeof(ELTabCaptionStateStyle).GetConstructor(System.Type.EmptyTypes);
                return new InstanceDescriptor(ci, null, false);
            }
            else if (destType == typeof(string))
            {
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
