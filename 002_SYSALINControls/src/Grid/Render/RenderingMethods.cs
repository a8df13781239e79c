/*
 * Static helpers that paint parts of the grid: a dimmed busy-wait overlay with a centred panel,
 * the summary row background and its per-column summarizer text, and the row-details expansion
 * indicator. No state is kept between calls. Every color, image and font comes from the caller, so
 * the methods can be used in any order within a paint pass. Each method builds the pens and
 * brushes it needs from those arguments for that single call.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Summary;

namespace SYSALIN.Controls.Grid.Render
{
    /// <summary>
    /// Represents a default rendering methods.
    /// </summary>
    public class RenderingMethods
    {
        /// <summary>
        /// Paint default busy weight.
        /// </summary>
        /// <param name="g">Graphic object to draw.</param>
        /// <param name="bounds">Bounds.</param>
        public static void PaintBusyWaitDefault(Graphics g,
                                                Rectangle bounds,
                                                Image busyWaitImage,
                                                string busyWaitText,
                                                Font fontBusyWait,
                                                Color backColor,
                                                Color borderColor,
                                                Color gradientFrom,
                                                Color gradientTo,
                                                int opacity)
        {
            // The panel has a fixed 160x100 size. It is centred using only bounds.Width and
            // bounds.Height, so for 400x300 bounds it lands at (120, 100, 160, 100).
            int widht = 160, height = 100;

            // opacity becomes the alpha channel, so 0 leaves the grid fully visible and 255 covers
            // it with backColor; Color.FromArgb throws for values outside 0 to 255.
            using (SolidBrush brush = new SolidBrush(Color.FromArgb(opacity, backColor)))
                g.FillRectangle(brush, bounds);

            Rectangle rect = new Rectangle(bounds.Width / 2 - widht / 2,
                                           bounds.Height / 2 - height / 2,
                                           widht, height);

            // The gradient runs from gradientFrom at the panel's top to gradientTo at its bottom.
            using (LinearGradientBrush brush = new LinearGradientBrush(rect, gradientFrom, gradientTo, LinearGradientMode.Vertical))
                g.FillRectangle(brush, rect);

            using (Pen pen = new Pen(borderColor))
                g.DrawRectangle(pen, rect);

            // Advances the frame of any image registered with ImageAnimator.Animate, so an
            // animated busy image shows its current frame on each repaint.
            ImageAnimator.UpdateFrames();
            // Centres the image horizontally and places it 20 px below the panel's top; a 32 px
            // wide image starts at rect.X + 80 - 16.
            g.DrawImage(busyWaitImage, (rect.X + rect.Width / 2 - busyWaitImage.Width / 2), rect.Y + 20);

            // The caption always uses this fixed dark gray, whatever colors were passed in.
            using (SolidBrush brush = new SolidBrush(Color.FromArgb(99, 99, 99)))
            {
                StringFormat sf = new StringFormat();
                // With a point origin, Center alignment centres the text horizontally on the given
                // x instead of starting it there.
                sf.Alignment = StringAlignment.Center;
                // The text's top edge sits 25 px above the panel's bottom edge.
                g.DrawString(busyWaitText, fontBusyWait, brush, rect.Left + rect.Width / 2, rect.Bottom - 25, sf);
            }


        }

        /// <summary>
        /// Paints summary row.
        /// </summary>
        /// <param name="g">Graphics object to draw.</param>
        /// <param name="bounds">Bounds.</param>
        public static void PaintSummaryRow(Graphics g, 
                                           Rectangle bounds,
                                           Color penColor,
                                           Color backColor)
        {
            using (SolidBrush brush = new SolidBrush(backColor))
            using (Pen pen = new Pen(penColor))
            {
                // bounds is used unchanged as the fill area.
                Rectangle rect = bounds;

                g.FillRectangle(brush, rect);

                // A one-pixel separator runs along the top edge. It ends at X + Width - 1 so it
                // stays inside the row; for X 10 and Width 100 it spans x 10 to 109.
                g.DrawLine(pen, bounds.X, bounds.Y, bounds.Width + bounds.X - 1, bounds.Y);
            }
        }

        /// <summary>
        /// Paints summary column.
        /// </summary>
        /// <param name="g">Graphics object to draw.</param>
        /// <param name="column">Current column with summary.</param>
        /// <param name="summarizers">Summarizers of current cell.</param>
        /// <param name="bounds">Bounds.</param>
        /// <param name="penColor">Pen color for drawing.</param>
        /// <param name="font">Font.</param>
        public static void PaintSummaryRowColumn(Graphics g,
                                                 TreeListColumn column, 
                                                 List<SummarizerBase> summarizers,
                                                 Rectangle bounds, 
                                                 Color penColor,
                                                 Font font)
        {
            // A vertical divider is drawn at X + Width, the column's right edge, and is inset 4 px
            // at the top and the bottom.
            using (Pen pen = new Pen(penColor))
                g.DrawLine(pen, bounds.X + bounds.Width, bounds.Y + 4, bounds.X + bounds.Width, bounds.Y + bounds.Height - 4);

            // The text area is inset 4 px on the left and right and 6 px from the top.
            RectangleF rectText = RectangleF.FromLTRB(bounds.Left + 4, bounds.Top + 6, bounds.Right - 4, bounds.Bottom);

            StringFormat sf = new StringFormat();
            // NoWrap keeps each summarizer's text on a single line.
            sf.FormatFlags |= StringFormatFlags.NoWrap;

            // Summarizers are stacked 20 px apart in list order; three of them start at Top + 6,
            // Top + 26 and Top + 46. An empty list draws only the divider.
            foreach (SummarizerBase summarizer in summarizers)
            {
                g.DrawString(summarizer.GetText(),
                             font,
                             new SolidBrush(Color.FromArgb(22, 22, 22)),
                             rectText,
                             sf);

                rectText.Y += 20;
            }
        }

        /// <summary>
        /// Paints row details expansion indicator.
        /// </summary>
        /// <param name="g">Graphics object to draw.</param>
        /// <param name="row">Current row.</param>
        /// <param name="hoverred">Flag indicates hover state.</param>
        /// <param name="imgExp">Expanded image.</param>
        /// <param name="imgNotExp">Not expanded image.</param>
        /// <param name="imgExpHover">Expanded image on mouse over.</param>
        /// <param name="imgNotExpHover">Not expanded image on mouse over.</param>
        /// <param name="colFrom">Beging color for background brush gradient.</param>
        /// <param name="colTo">Ending color for background brush gradient.</param>
        /// <param name="colFromHover">Beging color for background brush gradient on mouse over.</param>
        /// <param name="colToHover">Ending color for background brush gradient on mouse over.</param>
        public static void PaintRowDetailsExpansionIndicator(Graphics g, 
                                                             TreeListRow row, 
                                                             bool hoverred,
                                                             Image imgExp,
                                                             Image imgNotExp,
                                                             Image imgExpHover,
                                                             Image imgNotExpHover,
                                                             Color colFrom,
                                                             Color colTo,
                                                             Color colFromHover,
                                                             Color colToHover)
        {
            // The hoverred flag selects which gradient pair is used for the background.
            Color from = hoverred ? colFromHover : colFrom;
            Color to = hoverred ? colToHover : colTo;

            // The gradient fills row.DetailsExpansionBounds from top to bottom.
            using (LinearGradientBrush gb = new LinearGradientBrush(row.DetailsExpansionBounds,
                                                                    from,
                                                                    to,
                                                                    LinearGradientMode.Vertical))
                g.FillRectangle(gb, row.DetailsExpansionBounds);

            Image img = null;
            // When hoverred is true, a collapsed row gets imgExp and an expanded one gets
            // imgNotExp. Otherwise imgExpHover or imgNotExpHover is chosen in the same way.
            if (hoverred)
                img = row.RowDetails.IsExpanded == false ? imgExp : imgNotExp;
            else
                img = row.RowDetails.IsExpanded == false ? imgExpHover : imgNotExpHover;

            // Half the image size is used for centring. A 16x16 image in 20x20 bounds at the
            // origin is drawn at (10 - 8, 10 - 8) = (2, 2).
            int width = img.Width / 2;
            int height = img.Height / 2;

            g.DrawImage(img,
                        row.DetailsExpansionBounds.Left + row.DetailsExpansionBounds.Width / 2 - width,
                        row.DetailsExpansionBounds.Top + row.DetailsExpansionBounds.Height / 2 - height);
        }
    }
}
