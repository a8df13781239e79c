/*
 * Draws an image in a repeater item after the base content is drawn. DrawContent calls the base
 * drawing first and then DrawImage. DrawImage picks which image to show, positions it from Bounds,
 * ImageOffset and CenterVertical, draws it at its own size, and records the drawn rectangle in
 * ImageBounds. The constructors chain so that each one sets its image fields after the base item
 * is built.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Repeater
{
    public class RepeaterImageItem : RepeaterItem
    {
        public RepeaterImageItem()
            : base()
        { }

        public RepeaterImageItem(Image image)
            : this()
        {
            Image = image;
        }

        public RepeaterImageItem(Image image, Image selectedImage)
            :this(image)
        {
            SelectedImage = selectedImage;
        }

        public Image Image
        {
            get
            {
                return image;
            }
            set
            {
                image = value;
            }
        }
        public Image SelectedImage
        {
            get
            {
                return selectedImage;
            }
            set
            {
                selectedImage = value;
            }
        }

        public ContentAlignment ImageAlignment
        {
            get
            {
                return imageAlignment;
            }
            set
            {
                if (imageAlignment != value)
                {
                    imageAlignment = value;
                }
            }
        }

        public Point ImageOffset
        {
            get
            {
                return imageOffset;
            }
            set
            {
                imageOffset = value;
            }
        }
        public bool CenterVertical
        {
            get
            {
                return centerVertical;
            }
            set
            {
                centerVertical = value;
            }
        }

        public Rectangle ImageBounds
        {
            get
            {
                return imageBounds;
            }
            internal set
            {
                imageBounds = value;
            }
        }
        protected override void DrawContent(Graphics g)
        {
            base.DrawContent(g);
            DrawImage(g);
        }

        /// <summary>
        /// Draws nothing and leaves ImageBounds unchanged when Image is null. A selected item shows
        /// SelectedImage only when one is set, and otherwise falls back to Image.
        /// </summary>
        protected virtual void DrawImage(Graphics g)
        {
            Image img = null;
           
            if (Image != null)
            {
                if (!Selected)
                {
                    img = Image;
                }
                else
                {
                    if (SelectedImage == null)
                    {
                        img = Image;
                    }
                    else
                    {
                        img = SelectedImage;
                    }
                }


                int top;
                int left;

                top = Bounds.Top + ImageOffset.Y ;
                left = Bounds.Left + imageOffset.X;
                // Vertical centering replaces the offset's Y but keeps its X. With Bounds.Top 10,
                // Bounds.Height 40 and a 16 pixel high image, top is 10 + 20 - 8 = 22.
                if (CenterVertical)
                {
                    
                    top = Bounds.Top + Bounds.Height / 2 - img.Height/2;
                }
                g.DrawImageUnscaled(img, left, top);
                // Stores the rectangle the unscaled image actually covers, so callers can test
                // against it after painting.
                ImageBounds = Rectangle.FromLTRB(left, top, left + img.Width, top + img.Height);
                
            }
        }

        Image image;
        Image selectedImage;
        ContentAlignment imageAlignment = ContentAlignment.MiddleLeft;
        /// <summary>
        /// The default offset places the image 5 pixels right of and 5 pixels below the item's top
        /// left corner.
        /// </summary>
        Point imageOffset = new Point(5, 5);
        bool centerVertical;
        Rectangle imageBounds = Rectangle.Empty;
    }
}
