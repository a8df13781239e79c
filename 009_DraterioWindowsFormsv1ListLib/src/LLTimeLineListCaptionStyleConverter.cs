/*
 * Lets the designer generate code for a timeline caption style by describing it as a call to its
 * parameterless constructor. When the expandable property is converted to text, it shows an empty
 * string instead of a type name.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Reflection;
using System.ComponentModel.Design.Serialization;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
	internal class LLTimeLineListCaptionStyleConverter : ExpandableObjectConverter 
	{
		// Overrides CandConvertTo method to check for supported destination types
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{
			if(destType == typeof(InstanceDescriptor))
				return true; // supported 
			return base.CanConvertTo (context, destType);
		} 

		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
		{
			if(destType == typeof(InstanceDescriptor))
			{
				// Generate code that instantiates the caption style with its default constructor
				ConstructorInfo ctor = typeof(LLTimeLineListCaptionStyle).GetConstructor(Type.EmptyTypes);
				// Passing false marks the description as incomplete, so the serializer goes on to
				// write the object's property values after the constructor call.
				return new InstanceDescriptor(ctor, null, false); 
			}
			if (destType == typeof(string))
				return "";
			return base.ConvertTo (context, culture, value, destType);
		}
	}
}
