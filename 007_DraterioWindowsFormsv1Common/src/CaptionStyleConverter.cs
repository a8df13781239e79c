/*
 * Lets the designer's code serializer recreate a CaptionStyle through its parameterless
 * constructor. In a property grid it shows an empty caption for the value. Every other conversion
 * is left to ExpandableObjectConverter, so the value can still be expanded there.
 */
using System;
using System.Globalization;
using System.Reflection;
using Draterio.Windows.Forms.v1.Common.Design;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;

namespace Draterio.Windows.Forms.v1.Common
{
    #region CaptionStyleConverter
    internal class CaptionStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Claiming InstanceDescriptor support is what lets the designer emit a constructor
            // call for this value in generated code.
            if (destType == typeof(InstanceDescriptor))
                return true;
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                ConstructorInfo MyConstructorInfo = typeof(CaptionStyle).GetConstructor(Type.EmptyTypes);
                // Passing false for isComplete tells the serializer the constructor call alone
                // does not rebuild the value, so it goes on to write the object's properties too.
                return new InstanceDescriptor(MyConstructorInfo, null, false);
            }
            else if (destType == typeof(string))
            {
                // An empty string replaces the default text the base converter would show beside
                // the expandable entry.
                return string.Empty;
            }
            else
            {
                return base.ConvertTo(context, culture, value, destType);
            }
        }
    }
    #endregion
}
