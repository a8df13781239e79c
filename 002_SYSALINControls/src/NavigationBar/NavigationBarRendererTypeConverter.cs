/*
 * Lets the designer set a navigation bar renderer by name: the two names listed as standard values
 * are turned into new Office2003 or Office2007 renderer instances. Because the list is exclusive,
 * the property grid offers just these two names in a drop-down and does not accept free text.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace SYSALIN.Controls.NavigationBar
{
  internal class NavigationBarRendererTypeConverter : TypeConverter
  {
    public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
    {
      return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
    }

    public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
    {
      if (value is string)
      {
        switch (value.ToString())
        {
          case "Office2003NavigationBarRenderer":
            return new Office2003NavigationBarRenderer();
          case "Office2007NavigationBarRenderer":
            return new Office2007NavigationBarRenderer();
        }
      }
      // Other strings and any non-string value are left to the base converter.
      return base.ConvertFrom(context, culture, value);
    }
    public override TypeConverter.StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
    {
      return new TypeConverter.StandardValuesCollection(new string[]
      {
        "Office2003NavigationBarRenderer",
        "Office2007NavigationBarRenderer"
      });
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
