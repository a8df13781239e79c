/*
 * Type converter for StringValidationStyle. It allows the designer to serialize the object as a
 * parameterless constructor call, and it converts the object to a string as empty text.
 */
using System;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.ListLib
{
	class StringValidationStyleConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, System.Type destType)
		{
			// Reporting InstanceDescriptor support lets the code serializer emit a constructor
			// call for this value.
			if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
			{
				return (true);
			}
			return (base.CanConvertTo(context, destType));
		}

		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, System.Type destType)
		{
			if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
			{
				System.Reflection.ConstructorInfo ci = typeof(Draterio.Windows.Forms.v1.ListLib.StringValidationStyle).GetConstructor(Type.EmptyTypes);
				// No constructor arguments are passed, and isComplete is false. The serializer
				// must therefore write the object's properties as separate statements after
				// construction.
				return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
			}
			else if (destType == typeof(string))
			{
				return ("");
			}
			return (base.ConvertTo(context, culture, value, destType));
		}
	}
}
