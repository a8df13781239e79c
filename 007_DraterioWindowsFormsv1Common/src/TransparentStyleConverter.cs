/*
 * Lets the Windows Forms designer expand a TransparentStyle property and emit code for it by
 * building an InstanceDescriptor that calls TransparentStyle's parameterless constructor.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Drawing.Design;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.Common
{
    class TransparentStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Reporting InstanceDescriptor support lets ConvertTo be asked for one, and other
            // targets fall back to the base converter.
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        // Create an InstanceDescriptor to generate initializer code.
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                ConstructorInfo ci = typeof(TransparentStyle).GetConstructor(Type.EmptyTypes);
                // Passing false for isComplete marks the constructor call as a partial
                // description, so the serializer also writes the property values.
                System.ComponentModel.Design.Serialization.InstanceDescriptor id =
                    new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
                return id;
            }
            else if (destType == typeof(string))
            {
                // An empty string keeps the collapsed row blank in the property grid instead of
                // showing the type name.
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
