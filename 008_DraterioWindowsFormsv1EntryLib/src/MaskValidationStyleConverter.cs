/*
 * Type converter for MaskValidationStyle properties: expandable in the property grid, with an
 * empty string as the displayed summary.
 */
using System;
using System.Reflection;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	internal class MaskValidationStyleConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{
			if (destType==typeof(InstanceDescriptor))
			{
				return true;
			}
			
			return base.CanConvertTo (context, destType);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType) 
		{
			if (destType == typeof(InstanceDescriptor)) 
			{
				ConstructorInfo _constructorInfo=typeof(MaskValidationStyle).GetConstructor(Type.EmptyTypes);
				// Generated code calls the parameterless constructor; isComplete false tells the
				// serializer to emit the individual property values as well.
				return new InstanceDescriptor(_constructorInfo,null,false);
			}
			else if (destType == typeof(string)) 
			{
				return "";
			}
			return base.ConvertTo (context, culture, value, destType);
		}
	}
}
