/*
 * Lets the designer pick a button renderer by name. Only the two listed strings convert, and each
 * conversion creates a new renderer instance. Any other value goes to the base TypeConverter.
 * Because the standard values are exclusive, the property grid offers just these two names.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace SYSALIN.Controls.Grid.Buttons
{
	public class ButtonRendererTypeConverter : TypeConverter
	{
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			if (sourceType == typeof(string))
			{
				return true;
			}
			return base.CanConvertFrom(context, sourceType);
		}
		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			if (value is string)
			{
				switch (value.ToString())
				{
					case "OfficeButtonRenderer":
						return new OfficeButtonRenderer();
					case "MetroButtonRenderer":
						return new MetroButtonRenderer();
				}
			}
			// Unknown strings and non-string values are left to the base class, which does not
			// convert them.
			return base.ConvertFrom(context, culture, value);
		}
		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			return new StandardValuesCollection (new string[]{"OfficeButtonRenderer", "MetroButtonRenderer"});
		}
		public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
		{
			return true;
		}
		public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
		{
			return true;
		}
	}
}
