using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace SYSALIN.Controls.Grid.Images
{
    /// <summary>
    /// Builds the two bitmaps of ReflectedImageButton: the image scaled to the image size, and its
    /// mirror image fading out downwards, at most maxReflectionHeight high.
    /// </summary>
    internal class ReflectedImageBuilder
    {
        private Size imageSize;
        private int maxReflectionHeight;

        public bool Dirty { get; set; }

        /// <summary>
        /// Where the sized image lies, from the origin.
        /// </summary>
        public Rectangle ImageBounds
        {
            get { return new Rectangle(Point.Empty, imageSize); }
        }

        public void Init(Size imageSize, int maxReflectionHeight)
        {
            this.imageSize = imageSize;
            this.maxReflectionHeight = maxReflectionHeight;
        }

        public void Create(Image image, out Bitmap sized, out Bitmap reflected)
        {
            int w = System.Math.Max(1, imageSize.Width), h = System.Math.Max(1, imageSize.Height);
            sized = new Bitmap(w, h, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(sized))
            {
                g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                g.DrawImage(image, 0, 0, w, h);
            }

            int rh = System.Math.Max(1, System.Math.Min(h, maxReflectionHeight));
            reflected = new Bitmap(w, rh, PixelFormat.Format32bppArgb);
            using (Graphics g = Graphics.FromImage(reflected))
                g.DrawImage(sized, new Rectangle(0, 0, w, rh), new Rectangle(0, h - rh, w, rh), GraphicsUnit.Pixel);
            // The bottom rows of the image, upside down, under a fade from half opacity to nothing.
            reflected.RotateFlip(RotateFlipType.RotateNoneFlipY);
            for (int y = 0; y < rh; y++)
            {
                int alpha = 128 - 128 * y / rh;
                for (int x = 0; x < w; x++)
                {
                    Color c = reflected.GetPixel(x, y);
                    reflected.SetPixel(x, y, Color.FromArgb(c.A * alpha / 255, c));
                }
            }
            Dirty = false;
        }
    }
}
