/*
 * Makes the designer write an ELDataGridViewHeaderStyle as a call to its parameterless constructor
 * and shows it as an empty string in the property grid, while the expandable base keeps its
 * properties editable; any other conversion goes to the base converter.
 */
#region Using directives

using System;
using System.CodeDom;
using System.Reflection;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;

#endregion Using directives

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Converter class for the ELDataGridViewHeaderStyle class.
	/// </summary>
	internal class ELDataGridViewHeaderStyleConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{
			if(destType == typeof(InstanceDescriptor))
			{
				return true;
			}
			return base.CanConvertTo (context,destType);
		}

		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
		{
			if(destType == typeof(InstanceDescriptor))
			{
				ConstructorInfo ci = typeof(ELDataGridViewHeaderStyle).GetConstructor(new Type[]{});
				// With no constructor arguments and isComplete set to false, the serializer
				// creates a fresh object and then writes each changed property separately.
				return new InstanceDescriptor(ci,null,false);
			}
			if (destType == typeof(string))
			{
				return "";
			}
			return base.ConvertTo (context,culture,value, destType);
		}
	}
}
