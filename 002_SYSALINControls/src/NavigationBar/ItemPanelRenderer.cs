namespace SYSALIN.Controls.NavigationBar
{
    using SYSALIN.Controls.Grid.Properties;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;

    /// <summary>
    /// Provides rendering support for the ItemPanel control.
    /// </summary>
    public class ItemPanelRenderer
    {
        // Instance fields
        private ItemPanel itemPanel;
        private Color colorBorderItem;
        private Color colorHoverFrom;
        private Color colorHoverTo;
        private Color colorHoverPressedFrom;
        private Color colorHoverPressedTo;
        private Color colorText;
        private Font fontItem;

        /// <summary>
        /// Initializes a new instance of the ItemPanelRenderer class.
        /// </summary>
        /// <param name="itemPanel"></param>
        public ItemPanelRenderer(ItemPanel itemPanel)
        {
            // Remember link back to panel control
            this.itemPanel = itemPanel;

            // Set default colors
            this.colorBorderItem = Color.FromArgb(66, 99, 166);
            this.colorHoverFrom = Color.FromArgb(255, 245, 205);
            this.colorHoverTo = Color.FromArgb(255, 209, 147);
            this.colorHoverPressedFrom = Color.FromArgb(255, 143, 76);
            this.colorHoverPressedTo = Color.FromArgb(255, 208, 140);
            this.fontItem = itemPanel.Font;
        }

        /// <summary>
        /// Gets and sets the color to use for surrounding border.
        /// </summary>
        public Color ColorBorderItem
        {
            get { return colorBorderItem; }

            set { colorBorderItem = value; }
        }

        /// <summary>
        /// Gets and sets the starting color for the mouse hover gradient fill.
        /// </summary>
        public Color ColorHoverFrom
        {
            get { return colorHoverFrom; }

            set { colorHoverFrom = value; }
        }

        /// <summary>
        /// Gets and sets the ending color for the mouse hover gradient fill.
        /// </summary>
        public Color ColorHoverTo
        {
            get { return colorHoverTo; }

            set { colorHoverTo = value; }
        }

        /// <summary>
        /// Gets and sets the starting color for the mouse hover press gradient fill.
        /// </summary>
        public Color ColorHoverPressedFrom
        {
            get { return colorHoverPressedFrom; }

            set { colorHoverPressedFrom = value; }
        }

        /// <summary>
        /// Gets and sets the ending color for the mouse hover press gradient fill.
        /// </summary>
        public Color ColorHoverPressedTo
        {
            get { return colorHoverPressedTo; }

            set { colorHoverPressedTo = value; }
        }

        /// <summary>
        /// Gets and sets the color for drawing text.
        /// </summary>
        public Color ColorText
        {
            get { return colorText; }

            set { colorText = value; }
        }

        /// <summary>
        /// Gets and sets the font for drawing item text.
        /// </summary>
        public Font FontItem
        {
            get { return fontItem; }

            set { fontItem = value; }
        }

        /// <summary>
        /// Paint the background.
        /// </summary>
        /// <param name="g">Graphics context for drawing.</param>
        /// <param name="bounds">Area to be drawn with background.</param>
        public virtual void PaintBackground(Graphics g, Rectangle bounds)
        {
            // Create a fill brush from the panel gradient settings
            using (LinearGradientBrush brush = new LinearGradientBrush(bounds,
                                                                       itemPanel.GradientColorFrom,
                                                                       itemPanel.GradientColorTo,
                                                                       itemPanel.GradientAngle))
            {
                // Create a blend that makes the gradient look rounded
                float[] factors;
                float[] positions;
                Blend blend = new Blend();

                // At 70% of the distance the colour has moved only 30% of the way to
                // GradientColorTo, and the last 30% covers the rest. Across 100 pixels, pixel 70
                // is 30% blended.
                factors = new float[] { 0f, 0.3f, 1f };
                positions = new float[] { 0f, 0.7f, 1f };

                blend.Factors = factors;
                blend.Positions = positions;
                brush.Blend = blend;
                g.FillRectangle(brush, bounds);
            }
        }

        /// <summary>
        /// Paint a single item.
        /// </summary>
        /// <param name="g">Graphics context for drawing.</param>
        /// <param name="bounds">Area to be drawn for this item.</param>
        /// <param name="item">Item definition to be drawn.</param>
        public virtual void PaintItem(Graphics g,
                                      Rectangle bounds,
                                      Item item)
        {
            // Item text is measured and drawn with the panel's current font, not FontItem.
            Font f = itemPanel.Font;

            // Calculate correct positions
            int left = bounds.Width/2 - (item.Image.Width/2);
            // The image is centred within 0..bounds.Width, without adding bounds.X. A width of 100
            // with a 32-pixel image gives left 34. Top sits 8 pixels below the item's top edge.
            int top = bounds.Top + 8;

            // If the mouse is over the element
            if (item.HoverText || item.HoverImage)
            {
                Rectangle r = new Rectangle();

                // Calculate the correct hover area
                if (!itemPanel.FullSelect)
                {
                    // ImageBounds here still holds the value stored by this item's previous paint,
                    // because it is reassigned only after the image is drawn below. With
                    // ImageBounds of Height image+4 at top, the hover box spans top-2 to
                    // top+image+2 vertically, and left-3 to left+width+2 horizontally.
                    r.X = left - 3;
                    r.Y = item.ImageBounds.Top - 2;
                    r.Width = item.ImageBounds.Width + 5;
                    r.Height = item.ImageBounds.Height;
                }
                else
                {
                    // Inset by 1 and shrunk by 3 because DrawRectangle covers Width+1 pixels. The
                    // border then ends at bounds.X+Width-2, one pixel inside the item.
                    r.X = bounds.X + 1;
                    r.Y = bounds.Y + 1;
                    r.Width = bounds.Width - 3;
                    r.Height = bounds.Height - 3;
                }

                // Decide on hover colors
                Color fromColor = (item.MousePressed ? ColorHoverPressedFrom : ColorHoverFrom);
                Color toColor = (item.MousePressed ? ColorHoverPressedTo : ColorHoverTo);

                // Draw a cool looking hover background
                using (LinearGradientBrush backBrush = new LinearGradientBrush(r, fromColor, toColor,
                                                                               LinearGradientMode.Vertical))
                    g.FillRectangle(backBrush, r);

                // Draw the border around the hover background
                using (Pen borderPen = new Pen(colorBorderItem))
                    g.DrawRectangle(borderPen, r);
            }

            // Draw the image
            g.DrawImage(item.Image, left, top);

            // Store the image bounds
            item.ImageBounds = new Rectangle(left, top,
                                             item.Image.Width,
                                             item.Image.Height + 4);

            // Decide where to draw the text
            SizeF sz = g.MeasureString(item.Text, f);
            // Text is centred the same way as the image. Its bottom sits 6 pixels above the item's
            // bottom: Y 0, Height 60 and text height 14 give yPos 40.
            int xPos = bounds.Width/2 - ((int) sz.Width/2);
            int yPos = (bounds.Y + bounds.Height) - (int) sz.Height - 6;

            // Draw the text
            using (SolidBrush brush = new SolidBrush(Color.Black))
                g.DrawString(item.Text, f, brush, xPos, yPos);

            // Store the text bounds
            item.TextBounds = new Rectangle(xPos, yPos - 2, (int) sz.Width, (int) sz.Height + 2);
        }

        /// <summary>
        /// Paint the sceoll up and down buttons.
        /// </summary>
        /// <param name="g">Graphics context for drawing.</param>
        /// <param name="boundsScrollUp">Scroll up button bounds</param>
        /// <param name="boundsScrollDown">Scrool down button bounds</param>
        public virtual void PaintScollButtons(Graphics g,
                                              Rectangle boundsScrollUp,
                                              Rectangle boundsScrollDown)
        {
            // Do we need to paint the up button?
            if (!boundsScrollUp.IsEmpty)
                g.DrawImage(Resources.ItemPanel_Up, boundsScrollUp);

            // Do we need to paint the down button?
            if (!boundsScrollDown.IsEmpty)
                g.DrawImage(Resources.ItemPanel_Down, boundsScrollDown);
        }
    }
}
