/*
 * Lets the designer expand a HeaderButtonStyle in the property grid and emit code that builds it
 * through its parameterless constructor.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.Common
{
	internal class HeaderButtonStyleConverter : ExpandableObjectConverter
	{		

		public override bool CanConvertTo( ITypeDescriptorContext context, Type destType )
		{
			if( destType == typeof( InstanceDescriptor ) ) 
			{
				return true;
			}
			return base.CanConvertTo( context, destType );
		}

		public override object ConvertTo( ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType )
		{
			if( destType == typeof( InstanceDescriptor ) ) 
			{
				ConstructorInfo ci = typeof(HeaderButtonStyle).GetConstructor( Type.EmptyTypes );
				// With isComplete false, the serializer also writes the style's properties after
				// the constructor call.
				return new InstanceDescriptor( ci, null, false );
			}
			else if( destType == typeof( string ) ) 
			{
			   // Any value becomes an empty string, so the collapsed grid row shows no summary.
			   return "";			
			}
			return base.ConvertTo( context, culture, value, destType );
		}
	}
}
