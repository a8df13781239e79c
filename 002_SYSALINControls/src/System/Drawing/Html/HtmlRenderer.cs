/*
 * Keeps a static list of assemblies with no repeats, seeded with the executing assembly on first
 * use, and draws an HTML string on a Graphics by building an InitialContainer, then setting its
 * bounds, measuring and painting it.
 */
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using System.Reflection;

using SYSALIN.Controls.Grid;

namespace System.Drawing.Html
{
    /// <summary>
    /// Provides HTML rendering using subset of CSS1.
    /// </summary>
    public static class HtmlRenderer
    {
        static List<Assembly> _references;

        public static List<Assembly> References
        {
            get { return _references; }
        }

        public static void AddReference(Assembly assembly)
        {
            // Contains keeps each assembly in the list once.
            if (!References.Contains(assembly))
            {
                References.Add(assembly);
            }
        }

        static HtmlRenderer()
        {
            _references = new List<Assembly>();
            References.Add(Assembly.GetExecutingAssembly());
            LicenseCheck.Check();
        }

        public static void Render(Graphics g, string html, PointF location, float width)
        {
            // The area has zero height, and no clipping is applied.
            Render(g, html, new RectangleF(location, new SizeF(width, 0)), false);
        }

        public static void Render(Graphics g, string html, RectangleF area, bool clip)
        {
            InitialContainer container = new InitialContainer(html);
            // The caller's clip is saved so the clipped path can restore it after painting.
            Region original = g.Clip;
            if (clip)
            {
                g.SetClip(area);
            }
            // Bounds are set before measuring, and measuring comes before painting.
            container.SetBounds(area);
            container.MeasureBounds(g);
            container.Paint(g);
            if (clip)
            {
                g.SetClip(original, CombineMode.Replace);
            }
        }
    }
}
