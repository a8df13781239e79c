/*
 * Builds a Region from a bitmap's pixels. Each row is scanned for horizontal runs of pixels that
 * belong in the region, decided by comparing each 32-bit ARGB pixel with a colour key. Every run
 * becomes a one-pixel-high rectangle in a GraphicsPath, which is turned into the Region once the
 * scan ends. The bitmap stays locked for reading until the Region exists.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace Draterio.Windows.Forms.v1.Common
{
    internal sealed class BitmapRegion
    {
        /// <summary>
        ///   Converts the bitmap provided to a region object
        /// </summary>
        /// <param name="bitmap"> Bitmap to convert </param>
        /// <param name="transparencyKey"> Color to treat as transparent </param>
        /// <param name="mode"> The transparency mode </param>
        /// <returns> The new Region </returns>
        public static unsafe Region ConvertBitmapToRegion(Bitmap bitmap, Color transparencyKey, TransparencyMode mode)
        {
            if (bitmap == null)
            {
                throw new ArgumentNullException("Bitmap", "Bitmap cannot be null!");
            }

            // In ColorKeyOpaque mode the pixels equal to the key form the region; in any other
            // mode the pixels that differ from the key form it.
            bool makeRegion = mode == TransparencyMode.ColorKeyOpaque;

            GraphicsUnit units = GraphicsUnit.Pixel;
            RectangleF bounds = bitmap.GetBounds(ref units);
            Rectangle rect = new Rectangle((int) bounds.Left, (int) bounds.Top, (int) bounds.Width, (int) bounds.Height);

            // Packs the key the way a Format32bppArgb pixel reads as a uint, so opaque magenta
            // (A=255, R=255, G=0, B=255) gives 0xFFFF00FF. A pixel matches only if all four
            // channels match, alpha included.
            uint key = ((uint) transparencyKey.A << 24) |
                       ((uint) transparencyKey.R << 16) |
                       ((uint) transparencyKey.G << 8) |
                       transparencyKey.B;

            // Get a pointer to the pixel data
            BitmapData bitmapData = bitmap.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);

            uint* dataScan0 = (uint*) bitmapData.Scan0.ToPointer();

            int height = (int) bounds.Height;
            int width = (int) bounds.Width;

            GraphicsPath path = new GraphicsPath();

            for (int row = 0; row < height; row++)
            {
                // Keeps the row start so the next row is reached by adding Stride bytes, which may
                // include padding beyond width * 4.
                byte* pBytes = (byte*) dataScan0;

                for (int col = 0; col < width;)
                {
                    if (!(makeRegion ^ *dataScan0 == key))
                    {
                        int start = col;

                        while ((col < width) && !(makeRegion ^ *dataScan0 == key))
                        {
                            col++;
                            dataScan0++;
                        }

                        // A run over columns 2 to 4 of row 3 ends when col reaches 5, and it adds
                        // Rectangle(2, 3, 3, 1).
                        path.AddRectangle(new Rectangle(start, row, col - start, 1));
                    }
                    col++;
                    dataScan0++;
                }
                dataScan0 = (uint*) (pBytes + bitmapData.Stride);
            }

            Region region = new Region(path);
            path.Dispose();

            bitmap.UnlockBits(bitmapData);
            return region;
        }
    }
}
