/*
 * Holds a hyperlink's settings and state as settable properties with no logic of its own, so any
 * code holding an instance can change a value directly.
 */
using System.Drawing;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Buttons
{
    /// <summary>
    /// One hyperlink: its text, target, image and look, plus the bounds its painter last laid it out in.
    /// </summary>
    public class HyperlinkDescription
    {
        public HyperlinkDescription()
        {
            // Text and Url start empty rather than null, so they can be read without a null check;
            // LinkFont takes the shared Control.DefaultFont instance.
            Text = "";
            Url = "";
            ImageSize = new Size(16, 16);
            LinkColor = Color.Blue;
            LinkColorHover = Color.Red;
            LinkColorVisited = Color.Purple;
            LinkFont = Control.DefaultFont;
            LinkUnderline = EnLinkUnderline.OnHover;
            NavigateToUrl = true;
        }

        public string Text { get; set; }
        public string Url { get; set; }
        public Image Image { get; set; }
        public Size ImageSize { get; set; }
        public Point ImageOffset { get; set; }
        public Padding PaddingText { get; set; }
        public Color LinkColor { get; set; }
        public Color LinkColorHover { get; set; }
        public Color LinkColorVisited { get; set; }
        public Font LinkFont { get; set; }
        public EnLinkUnderline LinkUnderline { get; set; }
        public bool LinkVisited { get; set; }
        public bool NavigateToUrl { get; set; }
        public bool WordWrap { get; set; }
        public bool Hover { get; set; }
        /// <summary>
        /// Bounds, BoundsImage, ImageOffset and PaddingText start at their zero values, and Image
        /// stays null, until something assigns them; LinkVisited, Hover and WordWrap start false.
        /// </summary>
        public Rectangle Bounds { get; set; }
        public Rectangle BoundsImage { get; set; }
    }
}
