using System.Drawing;
using System.Drawing.Drawing2D;

namespace SYSALIN.Controls.Grid.Util
{
    /// <summary>
    /// Drawing helpers shared by the renderers: inset rectangles, rounded paths and rotated images.
    /// </summary>
    public static class GraphicUtil
    {
        /// <summary>
        /// Insets the rectangle by the same amount on every side; a negative value widens it.
        /// </summary>
        public static Rectangle GetRectangle(this Rectangle rect, int all)
        {
            return GetRectangle(rect, all, all, all, all);
        }

        public static Rectangle GetRectangle(this Rectangle rect, int left, int right)
        {
            return GetRectangle(rect, left, right, 0, 0);
        }

        public static Rectangle GetRectangle(this Rectangle rect, int left, int right, int top)
        {
            return GetRectangle(rect, left, right, top, 0);
        }

        /// <summary>
        /// Insets each side by its own amount, in the order left, right, top, bottom.
        /// </summary>
        public static Rectangle GetRectangle(this Rectangle rect, int left, int right, int top, int bottom)
        {
            return Rectangle.FromLTRB(rect.Left + left, rect.Top + top, rect.Right - right, rect.Bottom - bottom);
        }

        public static GraphicsPath RoundRect(this Rectangle rect, int radius)
        {
            return RoundRect(rect, radius, radius, radius, radius);
        }

        public static GraphicsPath RoundRect(this Rectangle rect, float radius)
        {
            int r = (int)radius;
            return RoundRect(rect, r, r, r, r);
        }

        /// <summary>
        /// A closed path with its own radius at each corner: top left, top right, bottom right, bottom left.
        /// A radius of 0 gives a square corner.
        /// </summary>
        public static GraphicsPath RoundRect(this Rectangle rect, int topLeft, int topRight, int bottomRight, int bottomLeft)
        {
            GraphicsPath path = new GraphicsPath();
            AddCorner(path, rect.Left, rect.Top, topLeft, 180);
            AddCorner(path, rect.Right - 2 * topRight, rect.Top, topRight, 270);
            AddCorner(path, rect.Right - 2 * bottomRight, rect.Bottom - 2 * bottomRight, bottomRight, 0);
            AddCorner(path, rect.Left, rect.Bottom - 2 * bottomLeft, bottomLeft, 90);
            path.CloseFigure();
            return path;
        }

        private static void AddCorner(GraphicsPath path, int x, int y, int radius, float startAngle)
        {
            if (radius <= 0)
            {
                // A square corner: the point where the arc would have been.
                int px = startAngle == 180 || startAngle == 90 ? x : x + 2 * radius;
                int py = startAngle == 180 || startAngle == 270 ? y : y + 2 * radius;
                path.AddLine(px, py, px, py);
                return;
            }
            path.AddArc(x, y, 2 * radius, 2 * radius, startAngle, 90);
        }

        /// <summary>
        /// Returns a new image of the same size, turned by angle degrees around its centre.
        /// </summary>
        public static Image RotateImage(Image image, float angle)
        {
            Bitmap result = new Bitmap(image.Width, image.Height);
            using (Graphics g = Graphics.FromImage(result))
            {
                g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                g.TranslateTransform(image.Width / 2f, image.Height / 2f);
                g.RotateTransform(angle);
                g.TranslateTransform(-image.Width / 2f, -image.Height / 2f);
                g.DrawImage(image, 0, 0, image.Width, image.Height);
            }
            return result;
        }
    }
}
