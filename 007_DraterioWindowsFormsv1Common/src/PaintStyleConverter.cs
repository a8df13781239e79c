/*
 * Lets the Windows Forms designer show PaintStyle as an expandable property and write it as code.
 * For InstanceDescriptor it names the parameterless constructor with isComplete false, so the
 * individual property values are still serialized.
 */
namespace Draterio.Windows.Forms.v1.Common
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.ComponentModel.Design.Serialization;
	using System.Globalization;
	using System.Reflection;
	using System.Windows.Forms;

	/// <summary>
	/// Summary description for PaintStyleConverter.
	/// </summary>
	internal class PaintStyleConverter : ExpandableObjectConverter 
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType) 
		{
			if (destType == typeof(InstanceDescriptor)) 
			{
				return true;
			}
			return base.CanConvertTo(context, destType);
		}
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType) 
		{
			if (destType == typeof(InstanceDescriptor)) 
			{
				ConstructorInfo constructor = typeof(PaintStyle).GetConstructor(Type.EmptyTypes);
				return new InstanceDescriptor(constructor, null, false);
			}
		
			// Converting to string gives empty text, so the collapsed grid row shows no summary.
			if (destType == typeof(string)) 
			{
				return "";
			}
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
