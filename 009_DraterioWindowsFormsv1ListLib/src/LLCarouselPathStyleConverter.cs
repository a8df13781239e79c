/*
 * Converts LLCarouselPathStyle values for the Windows Forms designer. CanConvertTo advertises
 * InstanceDescriptor support, and ConvertTo answers it with the public parameterless constructor,
 * so generated code creates a new instance and then sets its properties.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;
namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// Handle the Serialization
	/// </summary>
	internal class LLCarouselPathStyleConverter : ExpandableObjectConverter
	{
		/// <summary>
		/// Handle the Serialization
		/// </summary>
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{
			if (destType == typeof(InstanceDescriptor))
			{
				return true;
			}
			return base.CanConvertTo(context, destType);
		}
		/// <summary>
		/// Handle the Serialization
		/// </summary>
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
		{
			if (destType == typeof(InstanceDescriptor))
			{
				ConstructorInfo constructor = typeof(LLCarouselPathStyle).GetConstructor(Type.EmptyTypes);
				// Null arguments match the empty signature. False marks the description as
				// incomplete, so the serializer still writes the property values.
				return new InstanceDescriptor(constructor, null, false);
			}
			if (destType == typeof(string))
			{
				return "";
			}
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
