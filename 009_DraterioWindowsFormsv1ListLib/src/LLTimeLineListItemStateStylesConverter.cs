/*
 * Gives LLTimeLineListItemStateStyles an expandable property-grid node and a way for designer code
 * generation to recreate it. For an InstanceDescriptor it supplies the parameterless constructor;
 * for a string it returns empty text, leaving the collapsed row without a summary.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using System.Reflection;
using Draterio.Windows.Forms.v1.Common;
using System.ComponentModel.Design.Serialization;

namespace Draterio.Windows.Forms.v1.ListLib
{
     internal class LLTimeLineListItemStateStylesConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Reporting true here lets the code serializer request the InstanceDescriptor from
            // ConvertTo.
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

                ConstructorInfo _ci = typeof(LLTimeLineListItemStateStyles).GetConstructor(Type.EmptyTypes);

                // isComplete false means the constructor call alone is not treated as the full
                // state, so property assignments are generated after it.
                return new InstanceDescriptor(_ci,null ,false );


            }
            else if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }

    }
}
