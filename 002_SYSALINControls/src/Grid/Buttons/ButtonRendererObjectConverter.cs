using System;
using System.ComponentModel;

namespace SYSALIN.Controls.Grid.Buttons
{
	/// <summary>
	/// Type converter object for ButtonRenderer; uses Expandable Object Converter.
	/// </summary>
	public class ButtonRendererObjectConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
		{
			// Declares conversion to OfficeButtonRenderer and defers every other type to the
			// expandable converter.
			if (destinationType == typeof(OfficeButtonRenderer))
			{
				return true;
			}
			return base.CanConvertTo(context, destinationType);
		}
	}
}
