/*
 * Makes LLListViewHeaderStyle expandable in the property grid and lets designer code generation
 * construct it. For an InstanceDescriptor it names the parameterless constructor; for a string it
 * gives empty text, so the grid row stays blank beside its sub-properties.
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
     internal class LLListViewHeaderStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Returning true is what lets the code serializer obtain the InstanceDescriptor from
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

                ConstructorInfo _ci = typeof(LLListViewHeaderStyle).GetConstructor(Type.EmptyTypes);

                // isComplete false makes the serializer write the non-default properties after
                // emitting the parameterless construction.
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
