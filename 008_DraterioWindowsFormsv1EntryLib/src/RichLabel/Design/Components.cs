/*
 * Type converters that let a designer property grid show rich-label style objects as expandable
 * entries. Each converter takes its property list from a fixed type (ELRichLabelElementStyle or
 * ElementBorderStyle) rather than from the value passed in. Each also supplies its own one-line
 * text for the collapsed grid row. The element-style converter can describe a style as an
 * InstanceDescriptor for code serialization; BackgroundStyleConverter inherits that converter but
 * reports that conversion as unsupported.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;


namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel.Design
{
  internal class ELRichLabelElementStyleTypeConverter : TypeConverter
  {
    public ELRichLabelElementStyleTypeConverter()
      : base()
    { }

    public override bool GetPropertiesSupported(ITypeDescriptorContext context)
    {
      return true;
    }

    public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
    {
      // The value argument is ignored. The list always comes from the static type
      // ELRichLabelElementStyle, so properties that exist only on a derived runtime type are not
      // shown.
      PropertyDescriptorCollection pdc = TypeDescriptor.GetProperties(typeof(ELRichLabelElementStyle), attributes);
      return pdc;
    }


    public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
    {
      if ((destinationType == typeof(string)) ||
          (destinationType == typeof(InstanceDescriptor)))
        return true;
      else
        return base.CanConvertTo(context, destinationType);
    }

    public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
    {
      if (destinationType == typeof(string))
      {
        // A style named Header shows as "Header Style". A null or non-style value shows as just
        // "Style".
        ELRichLabelElementStyle KSt = value as ELRichLabelElementStyle;
        if (KSt != null)
          return string.Format("{0} {1}", KSt.Name, "Style");
        else
          return "Style";
      }
      else
        if (destinationType == typeof(InstanceDescriptor))
        {
          // Describes the instance as a call to the parameterless constructor with no arguments.
          // isComplete false tells the serializer that the constructor alone does not rebuild the
          // object, so its properties are written out as well.
          ConstructorInfo ci =
            typeof(ELRichLabelElementStyle).GetConstructor(new Type[] { });
          if (ci != null)
            return new InstanceDescriptor(ci, null, false);
          else
            return base.ConvertTo(context, culture, value, destinationType);
        }
        else
          return base.ConvertTo(context, culture, value, destinationType);
    }
  }

  internal class BackgroundStyleConverter : ELRichLabelElementStyleTypeConverter
  {
    public BackgroundStyleConverter()
      : base()
    { }

    /// <summary>
    /// Reports string as supported and InstanceDescriptor as unsupported, so code serialization
    /// that checks CanConvertTo does not use this converter for that form. Other destination types
    /// defer to the parent.
    /// </summary>
    public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
    {
      if (destinationType == typeof(string))
        return true;
      else
        if (destinationType == typeof(InstanceDescriptor))
          return false;
        else
          return base.CanConvertTo(context, destinationType);
    }

    public override object ConvertTo(ITypeDescriptorContext context,
      System.Globalization.CultureInfo culture, object value, Type destinationType)
    {
      if (destinationType == typeof(string))
      {
        ELRichLabelElementStyle stl = value as ELRichLabelElementStyle;
        if (stl != null)
          return string.Format("{0} {1}", stl.Name, "Style");
        else
          return "Style";
      }
      else
        return base.ConvertTo(context, culture, value, destinationType);
    }

  }

  internal class ElementBorderStyleTypeConverter : ExpandableObjectConverter
  {
    public ElementBorderStyleTypeConverter()
      : base()
    { }


    public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
    {
      if (destinationType == typeof(string))
        return true;
      else
        return base.CanConvertTo(context, destinationType);
    }

    public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
    {
      // The collapsed grid row for a border style shows an empty string. Its detail is visible
      // only by expanding the properties listed below.
      if (destinationType == typeof(string))
      {
        return "";
      }
      else
        return base.ConvertTo(context, culture, value, destinationType);
    }

    public override bool GetPropertiesSupported(ITypeDescriptorContext context)
    {
      return true;
    }

    public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
    {
      // As in the element-style converter, properties come from the ElementBorderStyle type, not
      // from the passed value.
      PropertyDescriptorCollection pdc =
        TypeDescriptor.GetProperties(typeof(ElementBorderStyle), attributes);
      return pdc;
    }
  }
}
