using System;
using System.ComponentModel.Design.Serialization;
using System.ComponentModel;
using System.Globalization;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	#region ELEntryBoxButtonConverter

	/// <summary>
	/// Lets the designer serialize ELEntryBoxButton through its parameterless constructor and show
	/// it as an empty string while its properties stay expandable.
	/// </summary>
	internal class ELEntryBoxButtonConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(System.ComponentModel.ITypeDescriptorContext context, Type destType)
		{
			if (destType == typeof(InstanceDescriptor))
				return true;
			return base.CanConvertTo(context, destType);
		}

		public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
		{
			if (destType == typeof(InstanceDescriptor))
			{
				ConstructorInfo ctor = typeof(ELEntryBoxButton).GetConstructor(Type.EmptyTypes);
				return new InstanceDescriptor(ctor, null, false);
			}
			else if (destType == typeof(String))
				return "";
			else
				return base.ConvertTo(context, culture, value, destType);
		}
	}
	#endregion

}
