namespace Draterio.Windows.Forms.v1.EntryLib
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design.Serialization;
	using System.Globalization;
	using System.Reflection;
	
	using Draterio.Windows.Forms;
	using Draterio.Windows.Forms.v1.Common;
	
    
    /// <summary>
    /// Represent the class used to convert a NumericValidationStyle class to and from a serializable form.
    /// </summary>
    internal class NumericValidationStyleConverter : ExpandableObjectConverter
    {
        /// <summary>
        /// Returns whether this converter can convert an object of one type to NumericValidationStyle class.
        /// </summary>
        /// <param name="context"></param>
        /// <param name="destType"></param>
        /// <returns></returns>
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // Advertising InstanceDescriptor lets the code serializer emit a constructor call for
            // the object.
            if (destType == typeof(InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        /// <summary>
        /// Converts NumericValidationStyle to source type.
        /// </summary>
        /// <param name="context"></param>
        /// <param name="culture"></param>
        /// <param name="value"></param>
        /// <param name="destType"></param>
        /// <returns></returns>
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                // Describes the object as a call to the parameterless constructor; marking it
                // incomplete makes the serializer add property assignments after it.
                ConstructorInfo constructorInfo = typeof(NumericValidationStyle).GetConstructor(Type.EmptyTypes);
                return new InstanceDescriptor(constructorInfo, null, false);
            }
            if (destType == typeof(string))
            {
                // An empty string is shown in the property grid instead of the type name.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
