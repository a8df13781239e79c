/*
 * Lets the designer show a BorderShape as an expandable property and emit it as code that calls
 * the parameterless constructor; its text form lists all four corners.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.Common
{
	internal class BorderShapeConverter : ExpandableObjectConverter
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
				ConstructorInfo       ci = typeof(BorderShape).GetConstructor( Type.EmptyTypes );
				// Passing false tells the serializer this constructor does not rebuild the value
				// alone, so the corner properties are also written.
				return new InstanceDescriptor( ci, null, false );
			}
			else if( destType == typeof( string ) ) 
			{
				// Order is TopLeft, TopRight, BottomLeft, BottomRight, joined by commas without
				// spaces.
				return ( ( BorderShape ) value ).TopLeft + "," + ( ( BorderShape ) value ).TopRight + "," + ( ( BorderShape ) value ).BottomLeft + "," + ( ( BorderShape ) value ).BottomRight;
			}
			return base.ConvertTo( context, culture, value, destType );
		}
	}
}
