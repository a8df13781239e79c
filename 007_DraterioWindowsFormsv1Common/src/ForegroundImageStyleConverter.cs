/*
 * Lets the Windows Forms designer show ForegroundImageStyle as an expandable property and write it
 * as code. For InstanceDescriptor it names the parameterless constructor with isComplete false, so
 * the serializer still writes the individual property values.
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
	
	internal class ForegroundImageStyleConverter : ExpandableObjectConverter 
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
				ConstructorInfo constructor = typeof(Draterio.Windows.Forms.v1.Common.ForegroundImageStyle).GetConstructor(Type.EmptyTypes);
				return new InstanceDescriptor(constructor, null, false);
			}
		
			if (destType == typeof(string)) 
			{
				// An empty string leaves the collapsed grid row without summary text.
				return "";
			}
			return base.ConvertTo(context, culture, value, destType);
		}
	}

}
