/*
 * Type converters for the two tab style classes let the designer show each as an expandable
 * property and serialize it as a call to its parameterless constructor. Each converter reports
 * InstanceDescriptor support and otherwise defers to ExpandableObjectConverter. Both ConvertTo
 * methods return an empty string as the text form.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    #region ELTabCaptionStateStylesConverter
    internal class ELTabCaptionStateStylesConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
                return true;
            return base.CanConvertTo(context, destType);
        }
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                ConstructorInfo ci = typeof(ELTabCaptionStateStyles).GetConstructor(Type.EmptyTypes);
                // Passing false for isComplete means the descriptor covers only the constructor
                // call, so the object's property values are serialized separately after it.
                return new InstanceDescriptor(ci, null, false);
            }
            // The empty string leaves the collapsed property row blank in the grid, while the
            // properties stay listed beneath it.
            if (destType == typeof(string))
                return "";
            return base.ConvertTo(context, culture, value, destType);
        }
    }
    #endregion

    #region ELTabButtonStateStyleConverter
    internal class ELTabButtonStateStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
                return true;
            return base.CanConvertTo(context, destType);
        }
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                ConstructorInfo ci = typeof(ELTabButtonStateStyle).GetConstructor(Type.EmptyTypes);
                // Same scheme as the converter above: the constructor takes no arguments, and
                // isComplete is false, so the properties are written separately.
                return new InstanceDescriptor(ci, null, false);
            }
            if (destType == typeof(string))
                return "";
            return base.ConvertTo(context, culture, value, destType);
        }
    }
    #endregion
}
