using System;
using System.ComponentModel;
using System.Globalization;

namespace SYSALIN.Controls.Grid.Editor
{
    /// <summary>
    /// Shows a column's editor type by its full name in the designer and turns a name back into the type,
    /// looked up in this assembly first.
    /// </summary>
    public class EditorTypeConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            string name = value as string;
            if (name == null)
                return base.ConvertFrom(context, culture, value);
            if (name.Length == 0)
                return null;
            return typeof(EditorTypeConverter).Assembly.GetType(name) ?? Type.GetType(name, true);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
                return value is Type ? ((Type)value).FullName : "";
            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            return new StandardValuesCollection(new Type[] { typeof(TreeListTextEditor), typeof(TreeListDropDownEditor) });
        }
    }
}
