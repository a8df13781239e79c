/*
 * Draws a menu item as a section header. It fills a shaded background, draws a line along its
 * bottom edge, and draws the image at (4, 2) with the text just to its right. The item needs an
 * Image, because the image's width decides where the text starts.
 */
namespace Draterio.Windows.Forms.v1.Common.Design
{
    using System.Drawing;
    using System.Windows.Forms;

    internal class ToolStripHeaderItem : ToolStripMenuItem
    {
        protected override void OnPaint(PaintEventArgs e)
        {
            SolidBrush bkBrsh = new SolidBrush(System.Drawing.Color.FromArgb(0xdd, 0xe7, 0xee));
            // The fill starts 2 pixels in from the left and stops 2 pixels above the bottom,
            // leaving room for the line drawn next.
            e.Graphics.FillRectangle(bkBrsh, new Rectangle(2, 0, this.Width - 3, this.Height - 2));
            bkBrsh.Dispose();
            Pen linePen = new Pen(System.Drawing.Color.FromArgb(0xc5, 0xc5, 0xc5));
            e.Graphics.DrawLine(linePen, 2, this.Height - 2, this.Width - 3, this.Height - 2);
            linePen.Dispose();
            e.Graphics.DrawImageUnscaled(this.Image, 4, 2);
            SolidBrush txtBrush = new SolidBrush(System.Drawing.Color.FromArgb(0x15, 0x42, 0x8b));
            // Starts the text 8 pixels past the image's width, e.g. at x = 24 for a 16-pixel
            // image.
            e.Graphics.DrawString(this.Text, this.Font, txtBrush, this.Image.Width + 8, 1f);
            txtBrush.Dispose();
        }

        private Office2007BlueColors MyOffice2007Colors = new Office2007BlueColors();
    }
}
