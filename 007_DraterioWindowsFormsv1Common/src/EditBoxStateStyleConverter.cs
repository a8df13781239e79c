/*
 * Gives EditBoxStateStyle values expandable property-grid nodes, and describes them to the code
 * serializer as a call to the parameterless EditBoxStateStyle constructor.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    internal class EditBoxStateStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, System.Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                return true;
            }

            return base.CanConvertTo(context, destType);
        }


        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, System.Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                ConstructorInfo ci = typeof(EditBoxStateStyle).GetConstructor(Type.EmptyTypes);

                // Because isComplete is false, generated code follows the constructor with
                // assignments for the object's serializable properties.
                return new InstanceDescriptor(ci, null, false);
            }
            else if (destType == typeof(string))
            {
                // An empty string keeps the collapsed grid row blank.
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
