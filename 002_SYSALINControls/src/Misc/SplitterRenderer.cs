/*
 * Turns renderer names into splitter renderer objects for the designer and the property grid, and
 * defines one renderer that paints a flat background. The converter accepts strings, maps each of
 * three fixed names to a new renderer instance and offers the same names as a closed drop-down
 * list. The renderer class sets its grip colour once in its constructor. It paints vertical and
 * horizontal splitters with the same solid fill.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Security.Permissions;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SYSALIN.Controls.Misc
{
    internal class SplitterRendererTypeConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return ((sourceType == typeof(String)) || base.CanConvertFrom(context, sourceType));
        }

        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            if (value is string)
            {
                // Matching is exact and case-sensitive, and each match creates a new instance. Any
                // other string, or a value that is not a string, goes to the base converter, which
                // throws NotSupportedException for values it cannot convert.
                switch (value.ToString())
                {
                    case "Office2003SplitterRenderer":
                        return new Office2003SplitterRenderer();
                    case "Office2007SplitterRenderer":
                        return new Office2007SplitterRenderer();
                    case "MetroSplitterRenderer":
                        return new MetroSplitterRenderer();
                }

            }
            return base.ConvertFrom(context, culture, value);

        }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            return new StandardValuesCollection(new string[] {
                "Office2003SplitterRenderer",
                "Office2007SplitterRenderer",
                "MetroSplitterRenderer"});
        }

        /// <summary>
        /// Exclusive means the property grid offers only these names, with no free-text entry.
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

    [ToolboxItem(false)]
    public class Office2007SplitterRenderer : SplitterRendererBase
    {
        public Office2007SplitterRenderer()
        {
            GripColor = Color.FromArgb(102, 148, 208);
        }

        public override void DrawBackgroundVertical(Graphics g, Rectangle rectSplitter, MouseState mouseState)
        {
            DrawBackground(g, rectSplitter, mouseState, LinearGradientMode.Horizontal);
        }

        /// <summary>
        /// Fills the whole splitter rectangle with one solid colour in every mouse state and
        /// returns the rectangle unchanged.
        /// </summary>
        private Rectangle DrawBackground(Graphics g, Rectangle rectSplitter, MouseState mouseState, LinearGradientMode gradMode)
        {
            using (SolidBrush sb = new SolidBrush(Color.FromArgb(202, 227, 255)))
            {
                g.FillRectangle(sb, rectSplitter);
            }

            return rectSplitter;
        }

        public override void DrawBackgroundHorizontal(Graphics g, Rectangle rectSplitter, MouseState mouseState)
        {
            DrawBackground(g, rectSplitter, mouseState, LinearGradientMode.Vertical);
        }  
    }
}
