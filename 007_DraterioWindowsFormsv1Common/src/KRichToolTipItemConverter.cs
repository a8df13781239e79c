/*
 * Lets the Windows Forms designer show KRichToolTipItem as an expandable property and write it as
 * code. InstanceDescriptor is always supported, in addition to whatever the base converter allows.
 */
namespace Draterio.Windows.Forms.v1.Common
{
	using System;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.ComponentModel.Design.Serialization;
	using System.Globalization;
	using System.Drawing.Design;
	using System.Reflection;
	
	/// <summary>
	/// Summary description for KRichToolTipItemConverter.
	/// </summary>
	internal partial class KRichToolTipItemConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType) 
		{
			if (destType == typeof(InstanceDescriptor)) {
				return true;
			}
			return base.CanConvertTo(context, destType);
		}
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType) 
		{
			if (destType == typeof(InstanceDescriptor)) {
				// The parameterless constructor is described with isComplete false, so the code
				// serializer still writes each property value after the constructor call. The
				// string form is empty, leaving the collapsed grid row blank.
				ConstructorInfo constructor = typeof(Draterio.Windows.Forms.v1.Common.KRichToolTipItem).GetConstructor(Type.EmptyTypes);
				return new InstanceDescriptor(constructor, null, false);
			}
		
			if (destType == typeof(string)) {
				return "";
			}
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
