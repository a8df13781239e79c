/*
 * Three expandable converters control how StateStyle, SignImageStyle and GradientBlend values are
 * written into designer code and shown in a property grid. For an InstanceDescriptor request, each
 * one returns a descriptor for the type's public parameterless constructor with isComplete set to
 * false. The serializer then emits that constructor call and writes the individual property values
 * separately. For string requests they return display text, and any other target type goes to the
 * base converter.
 */
using System;
using Draterio.Windows.Forms.v1.Common;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Being expandable, the value shows its own properties as child rows in the property grid.
    /// </summary>
    internal class StateStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Declaring InstanceDescriptor support lets the designer serializer ask ConvertTo for
            // a constructor expression.
            if(destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                // The descriptor ignores the incoming value: every instance is recreated with the
                // empty constructor. Its property values survive only because isComplete is false.
                System.Reflection.ConstructorInfo ci = typeof(Draterio.Windows.Forms.v1.Common.StateStyle).GetConstructor(new Type[]{});
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
            }
            if (destType == typeof(string))
            {
                // An empty string leaves the collapsed property row blank while its child rows
                // stay expandable.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }


    internal class SignImageStyleConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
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
                // The same constructor-plus-properties scheme as StateStyleConverter, applied to
                // SignImageStyle.
                System.Reflection.ConstructorInfo ci = typeof(Draterio.Windows.Forms.v1.Common.SignImageStyle).GetConstructor(new Type[] { });
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
            }
            if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }


    internal class GradientBlendConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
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
                // GradientBlend is recreated through its parameterless constructor, and its
                // properties are serialized separately.
                System.Reflection.ConstructorInfo ci = typeof(GradientBlend).GetConstructor(new Type[] { });
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
            }
            if (destType == typeof(string))
            {
                // Unlike the other two converters, this one shows the fixed text GradientBlend on
                // the collapsed row, whatever the value holds.
                return "GradientBlend";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
