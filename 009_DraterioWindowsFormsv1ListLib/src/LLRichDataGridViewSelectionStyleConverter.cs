/*
 * Lets the forms designer serialize an LLRichDataGridViewSelectionStyle by converting it to an
 * InstanceDescriptor for its parameterless constructor. The descriptor is marked incomplete, so
 * the non-default properties are then set one by one. As a string the object shows as empty text,
 * and every other conversion falls back to ExpandableObjectConverter.
 */
using System;


using Draterio.Windows.Forms.v1.Common;
using System.Windows.Forms.Design;

using System.ComponentModel;
using System.ComponentModel.Design.Serialization;

using System.Drawing.Design;

using System.Reflection;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.ListLib
{
    internal class LLRichDataGridViewSelectionStyleConverter : ExpandableObjectConverter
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
                System.Reflection.ConstructorInfo MyConstructor = typeof(LLRichDataGridViewSelectionStyle).GetConstructor(Type.EmptyTypes);
                return new InstanceDescriptor(MyConstructor, null, false);
            }
            else if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
