/*
 * Lets a property grid edit a renderer by picking from a fixed list of names, and turns the chosen
 * name into a fresh renderer object. GetStandardValues supplies the six names. The two Supported
 * and Exclusive overrides make the grid show them as a closed drop-down. ConvertFrom maps the
 * picked string back to an instance.
 */
using System;
using System.ComponentModel;

namespace SYSALIN.Controls.Grid.Render
{
    /// <summary>
    /// TreelistExの描画設定を行うクラス
    /// </summary>
    internal class RendererTypeConverter: ExpandableObjectConverter
    {
        #region ExpandableObjectConverter メンバ

        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            // Strings are accepted here so that the names offered by GetStandardValues can be
            // converted back in ConvertFrom.
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            if (value is string)
            {
                string bindType = value.ToString();
                // The match is exact and case-sensitive, so a string outside the six names, such
                // as "xptreelistrenderer", falls through to the base converter below. Each match
                // creates a new renderer instance.
                switch (bindType)
                {
                    case "XPTreeListRenderer":
                        return new XPTreeListRenderer();
                    case "VistaTreeListRenderer":
                        return new VistaTreeListRenderer();
                    case "XLTreeListRenderer":
                        return new XLTreeListRenderer();
                    case "Office2007TreeListRenderer":
                        return new Office2007TreeListRenderer();
                    case "Office2010TreeListRenderer":
                        return new Office2010TreeListRenderer();
                    case "MetroTreeListRenderer":
                        return new MetroTreeListRenderer();
                }
            }
            return base.ConvertFrom(context, culture, value);
        }

        public override TypeConverter.StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            return new TypeConverter.StandardValuesCollection(new string[] { "XPTreeListRenderer", "VistaTreeListRenderer", 
                "XLTreeListRenderer", "Office2007TreeListRenderer", "Office2010TreeListRenderer", "MetroTreeListRenderer"});
        }

        public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
        {
            // True limits the grid to the listed names, so no free text is offered.
            return true;
        }

        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        #endregion
    }
}
