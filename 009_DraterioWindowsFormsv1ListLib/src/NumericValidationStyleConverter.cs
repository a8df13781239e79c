/*
 * Lets NumericValidationStyle expand in the property grid and be rebuilt in designer code through
 * its parameterless constructor. Converting it to a string gives an empty string, so the collapsed
 * row shows no text.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design.Serialization;
	using System.Globalization;
	using System.Reflection;
	/// <summary>
	/// The converter for NumericValidationStyle.
	/// </summary>
	internal class NumericValidationStyleConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{
			if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))return true;
			return base.CanConvertTo(context, destType);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
		{
			if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
			{
				ConstructorInfo constructorInfo =typeof(NumericValidationStyle).GetConstructor(Type.EmptyTypes);
				// The null argument list matches the empty constructor, and isComplete false makes
				// the designer serialize the remaining properties separately.
				return new InstanceDescriptor(constructorInfo, null, false);
			}
			if (destType == typeof(string)) return "";
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
