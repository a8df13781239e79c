namespace Draterio.Windows.Forms.v1.ListLib
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design.Serialization;
	using System.Globalization;
	using System.Reflection;
	
	/// <summary>
	/// Makes the grid header style expandable in the property grid and lets designer code recreate
	/// it. Serializing yields a call to the parameterless constructor, and the collapsed value
	/// always shows as empty text.
	/// </summary>
	internal class LLRichDataGridViewHeaderStyleConverter : ExpandableObjectConverter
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
				ConstructorInfo constructorInfo = typeof(LLRichDataGridViewHeaderStyle).GetConstructor(Type.EmptyTypes);
				// With isComplete set to false, the serializer also writes the object's property
				// values after the constructor call.
				return new InstanceDescriptor(constructorInfo, null, false);
			}
			if (destType == typeof(string)) return "";
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
