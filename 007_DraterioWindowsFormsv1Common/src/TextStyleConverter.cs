/*
 * Lets the Windows Forms designer show TextStyle as an expandable property and write it as code.
 * For InstanceDescriptor it names the parameterless constructor with isComplete false, so the
 * property values are still written one by one.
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
	
	internal class TextStyleConverter : ExpandableObjectConverter 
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
				ConstructorInfo constructor = typeof(Draterio.Windows.Forms.v1.Common.TextStyle).GetConstructor(Type.EmptyTypes);
				return new InstanceDescriptor(constructor, null, false);
			}
		
			// Converting to string yields an empty string, which leaves the grid row's summary
			// blank.
			if (destType == typeof(string)) 
			{
				return "";
			}
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
