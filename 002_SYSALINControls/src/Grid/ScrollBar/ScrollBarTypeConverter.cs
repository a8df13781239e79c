/*
 * Lets the designer's property grid choose a scrollbar renderer by name. GetStandardValues offers
 * three names, and because the list is marked exclusive the grid shows them as a fixed drop-down.
 * ConvertFrom turns each of those names into a new renderer object of the matching type. Any other
 * string, and any non-string value, is passed on to the ExpandableObjectConverter base, which also
 * lets the chosen renderer's own properties be expanded in the grid.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using SYSALIN.Controls.Grid.Properties;

namespace SYSALIN.Controls.Grid.ScrollBar
{
    internal class ScrollBarTypeConverter : ExpandableObjectConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if (sourceType == typeof(string))
                return true;
            return base.CanConvertFrom(context, sourceType);
        }

        /// <summary>
        /// Each matching name builds a fresh renderer instance. The match is exact and
        /// case-sensitive, so "metrorenderer" falls through to the base converter.
        /// </summary>
        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {            
            if (value is string)
            {
                switch (value.ToString())
                {
                    case "Default":
                        return new ScrollBarExRenderer();                        
                    case "MetroRenderer":
                        return new ScrollBarExRendererMetro();
                    case "Office2010Renderer":
                        return new ScrollBarExRendererOffice2010();
                }
            }
            return base.ConvertFrom(context, culture, value);
        }

        public override TypeConverter.StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            // These strings must stay identical to the case labels in ConvertFrom, or a listed
            // choice will not convert.
            string[] values = new string[] {"Default", "MetroRenderer", 
                "Office2010Renderer"};

            TypeConverter.StandardValuesCollection collection = new TypeConverter.StandardValuesCollection(values);
            return collection;
        }

        /// <summary>
        /// Returning true keeps users from typing names outside the list.
        /// </summary>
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
