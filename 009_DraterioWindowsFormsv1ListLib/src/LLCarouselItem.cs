/*
 * Represents one carousel item that holds text, an image source and a tag, and renders itself into
 * a cached bitmap that the carousel draws at a given opacity. Property setters pass refresh
 * requests up the Parent chain. RefreshBitmap rebuilds the cache from the owning carousel's
 * ItemStyle, painting background, image, border and text in that order. Paint builds the bitmap on
 * first use and draws it scaled into the requested rectangle through an alpha color matrix.
 * Nothing is drawn until ParentCarousel is set, and Dispose releases the cached bitmap.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Design;
using System.Drawing.Imaging;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Represents a class for LLCarouselItem.
    /// </summary>
    public class LLCarouselItem : IRefreshable, IDisposable
    {
        #region Private and Protected Members

        // Protected Members
        /// <summary>Protected member field for <b>Tag</b>.</summary>
        protected object PTag;
        /// <summary>
        /// Created eagerly so a new item's Image is never null; the text-and-image constructor
        /// writes into this instance.
        /// </summary>
        protected ImageSource PImage = new ImageSource();
        /// <summary>
        /// Used both as the drawn text and in ToString.
        /// </summary>
        protected string PText = string.Empty;

        #endregion

        #region Internal Members

        /// <summary>
        /// Receives this item's refresh requests; while null, DoRefresh calls do nothing.
        /// </summary>
        internal IRefreshable Parent;
        /// <summary>
        /// Supplies ItemStyle to RefreshBitmap; Paint returns without drawing while this is null.
        /// </summary>
        internal LLCarousel ParentCarousel;
        /// <summary>
        /// Image style used for layout and painting, passed by reference to VisualChange in
        /// RefreshBitmap.
        /// </summary>
        internal ForegroundImageStyle MyImageStyle;
        internal Rectangle MyRectangle = Rectangle.Empty;
        internal int MyCurrentPoint = -1;
        /// <summary>
        /// Cached rendering owned by this item: created by RefreshBitmap, drawn by Paint, and
        /// released on rebuild and by Dispose.
        /// </summary>
        private Bitmap MyBitmap;
        internal float MyAlpha = 1f;
        /// <summary>
        /// Start as fresh values and are passed by reference, together with MyImageStyle, to
        /// VisualChange in RefreshBitmap.
        /// </summary>
        internal Guid MyImageChangeId = Guid.NewGuid();
        internal Guid MyImageStyleChangeId = Guid.NewGuid();

        #endregion

        #region Contructors and Destructors
        /// <summary>
        /// Initializes a new instance of <b>LLCarouselItem</b> class.
        /// </summary>
        public LLCarouselItem()
        {
        }

        /// <summary>
        /// Initializes a new instance of <b>LLCarouselItem</b> class with specified text.
        /// </summary>
        /// <param name="text">String that represent the Text.</param>
        public LLCarouselItem(string text)
        {
            PText = text;
        }

        /// <summary>
        /// Initializes a new instance of <b>LLCarouselItem</b> class with specified text and image.
        /// </summary>
        /// <param name="text">String that represent the Text.</param>
        /// <param name="image">Image that represent the Image of the item.</param>
        public LLCarouselItem(string text, Image image)
        {
            PText = text;
            PImage.Image = image;
        }
        #endregion

        #region General

        /// <summary>
        /// Call Parent DoRefresh()
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
                Parent.DoRefresh();
        }

        /// <summary>
        /// Call Parent DoRefresh().
        /// </summary>
        /// <param name="RefreshRactangle">Rectangle to refresh.</param>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
                Parent.DoRefresh(RefreshRactangle);
        }

        /// <summary>
        /// Dispose class.
        /// </summary>
        public void Dispose()
        {
            // Only the cached bitmap is released; the image source and tag are not disposed here.
            if (MyBitmap != null)
                MyBitmap.Dispose();
        }
        #endregion

        #region Public Properties

        /// <summary>
        /// Indicates the Text of the item.
        /// </summary>
        [Localizable(true)]
        [Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(UITypeEditor))]
        [Category("Appearance")]
        [DefaultValue("")]
        [Description("Indicates the Text of the item.")]
        public string Text
        {
            get
            {
                return PText;
            }
            set
            {
                PText = value;

                // This only asks the parent to repaint; the cached bitmap keeps the old text until
                // RefreshBitmap runs again.
                DoRefresh();
            }
        }



        /// <summary>
        /// Indicates an extra data field to store a value.
        /// </summary>
        [Category("Data")]
        [DefaultValue(null)]
        [Description("Indicates an extra data field to store a value.")]
        [Editor(typeof(Draterio.Windows.Forms.v1.Common.ObjectTypeUITypeEditor), typeof(UITypeEditor))]
        public object Tag
        {
            get
            {
                return PTag;
            }
            set
            {
                // Plain storage with no refresh, since the tag is never drawn.
                PTag = value;
            }
        }

        /// <summary>
        /// Indicates the Index of the Image to be picked up from the ImageList.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the Index of the Image to be picked up from the ImageList.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ImageSource Image
        {
            get
            {
                return PImage;
            }
            set
            {
                // The whole source is replaced; as with Text, the cached bitmap changes only when
                // RefreshBitmap runs.
                PImage = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Returns if the Image should be Serialized.
        /// </summary>
        /// <returns>True if not default otherwise False</returns>
        public bool ShouldSerializeImage()
        {
            // Follows the ShouldSerialize naming pattern the designer reads, so an untouched image
            // source is left out of generated code.
            return !PImage.IsDefault;
        }


        #endregion


        public override string ToString()
        {
            // An item with text "Home" gives "LLCarouselItem : Home".
            return ("LLCarouselItem : " +  PText);
        }

        /// <summary>
        /// The parameters MyRectangle and MyAlpha shadow the fields of the same name, and only the
        /// parameters are read here.
        /// </summary>
        internal void Paint(Graphics MyGraphics, Rectangle MyRectangle, RightToLeft MyRightToLeft, float MyAlpha)
        {
            if (ParentCarousel == null)
                return;


            // The bitmap is built lazily, and MyRightToLeft matters only at that moment; later
            // calls reuse the cache whatever value they pass.
            if (MyBitmap == null)
                RefreshBitmap(MyRightToLeft);

            ImageAttributes imageAttributes = GetItemAlphaImageAttributes(MyAlpha);
            // The whole bitmap is stretched into the target, so a 120x90 item drawn into a 60x45
            // rectangle appears at half size.
            MyGraphics.DrawImage(MyBitmap, MyRectangle, 0, 0, MyBitmap.Width, MyBitmap.Height, GraphicsUnit.Pixel, imageAttributes);
            // ImageAttributes holds a GDI+ handle, so it is released right after the single draw
            // it was made for.
            imageAttributes.Dispose();

        }


        /// <summary>
        /// Redraws the cached bitmap of the item.
        /// </summary>
        /// <param name="MyRightToLeft">Right to left setting used to lay out the item.</param>
        internal void RefreshBitmap(RightToLeft MyRightToLeft)
        {
            // The old cache is released before it is replaced, so repeated refreshes do not keep
            // unmanaged bitmap memory.
            if (MyBitmap != null)
                MyBitmap.Dispose();

            // Hands the image source, the carousel's image style, both change ids and MyImageStyle
            // to VisualChange by reference, so the layout below uses whatever MyImageStyle that
            // call leaves.
            VisualChange.CheckImageSourceVSForegroundImageChange(PImage, ParentCarousel.ItemStyle.ImageStyle, ref MyImageChangeId, ref MyImageStyleChangeId, ref MyImageStyle );

            // All items of one carousel get bitmaps of the same ItemStyle size, drawn in local
            // coordinates from 0,0.
            MyBitmap = new Bitmap(ParentCarousel.ItemStyle.Size.Width, ParentCarousel.ItemStyle.Size.Height);
            Graphics MyGraphics = Graphics.FromImage(MyBitmap);

            Rectangle MyRectangle = new Rectangle(0, 0, ParentCarousel.ItemStyle.Size.Width, ParentCarousel.ItemStyle.Size.Height);

            // Create GraphicsPath
            GraphicsPath MyPath = ParentCarousel.ItemStyle.BorderStyle.GetGraphicsPath(MyRectangle);

            // Draw Background
            if (ParentCarousel.ItemStyle.VisualStyle == ControlVisualStyles.Office2007 &&
                ParentCarousel.ItemStyle.BackgroundStyle.PaintType != PaintTypes.Empty)
                ParentCarousel.ItemStyle.BackgroundStyle.PaintOffice2007BackgroundPath(MyGraphics, MyRectangle, MyPath, ParentCarousel.ItemStyle.Office2007Scheme, Office2007BackgroundItem.Item, ControlStates.Normal, ParentCarousel.ItemStyle.BorderStyle.BorderType == BorderTypes.Rounded);
            else if (ParentCarousel.ItemStyle.VisualStyle == ControlVisualStyles.Office2003 &&
                ParentCarousel.ItemStyle.BackgroundStyle.PaintType != PaintTypes.Empty)
                ParentCarousel.ItemStyle.BackgroundStyle.PaintOffice2003Path(MyGraphics, MyRectangle, MyPath, ParentCarousel.ItemStyle.Office2003Scheme, ControlStates.Normal, ParentCarousel.ItemStyle.BorderStyle.BorderType == BorderTypes.Rounded);
            else
                ParentCarousel.ItemStyle.BackgroundStyle.PaintPath(MyGraphics, MyPath, MyRectangle, ParentCarousel.ItemStyle.BorderStyle.BorderType == BorderTypes.Rounded);

            // The clip to the border path is set only when an image style is present, which keeps
            // the image inside shaped or rounded borders.
            if (!ParentCarousel.ItemStyle.ImageStyle.IsEmpty())
            {
                MyGraphics.SetClip(MyPath);
            }

            // Layout uses the area inside the border, so image and text do not cover it.
            Rectangle MyRectangleInner = ParentCarousel.ItemStyle.BorderStyle.GetInnerRectangle(MyRectangle);

            // The text and image rectangles are computed together from the text, the real image
            // size and the image alignment.
            RelationItemsRectangles MyResults = ParentCarousel.ItemStyle.TextStyle.CalculateTextImageItemRectangle(MyGraphics, PText,
                MyImageStyle.RealImageSize, MyRectangleInner, MyRightToLeft, MyImageStyle.ImageAlign);

            MyImageStyle.Paint(MyGraphics, MyResults.ImageRectangle, MyRightToLeft);

            // The clip is removed before the border and text are drawn, so they are not cut to the
            // path.
            if (!ParentCarousel.ItemStyle.ImageStyle.IsEmpty())
            {
                MyGraphics.ResetClip();
            }

            // Office2007 draws the border along the same path as the background; other styles use
            // the rectangle, with the Office2003 flag true only for that style.
            if (ParentCarousel.ItemStyle.VisualStyle == ControlVisualStyles.Office2007)
                ParentCarousel.ItemStyle.BorderStyle.PaintOffice2007WithGraphicsPath(MyGraphics, MyPath, ParentCarousel.ItemStyle.Office2007Scheme, ControlStates.Normal);
            else
                ParentCarousel.ItemStyle.BorderStyle.Paint(MyGraphics, MyRectangle, MyRectangle,
                        ParentCarousel.ItemStyle.VisualStyle == ControlVisualStyles.Office2003, Office2003BorderColors.Default);


            // Text is painted last so it lies on top of the image and border.
            ParentCarousel.ItemStyle.TextStyle.PaintWithText(MyGraphics, MyResults.TextRectangle, MyRightToLeft, PText);

            // Path and graphics are released here, while the bitmap stays cached for Paint.
            MyPath.Dispose();
            MyGraphics.Dispose();
        }

        /// <summary>
        /// Identity matrix except for the alpha scale, so colors are unchanged and only opacity
        /// varies: with MyAlpha 0.5 a fully opaque pixel (alpha 255) is drawn at about 128, and 1
        /// leaves it as is.
        /// </summary>
        private ImageAttributes GetItemAlphaImageAttributes(float MyAlpha)
        {
            ColorMatrix colorMatrix = new ColorMatrix(new float[][]{
                new float[] { 1, 0, 0, 0, 0 }, 
                new float[] { 0, 1, 0, 0, 0 },
                new float[] { 0, 0, 1, 0, 0 }, 
                new float[] { 0, 0, 0, MyAlpha, 0 }, 
                new float[] { 0, 0, 0, 0, 1 },
            }); 
          
            // Create an ImageAttributes and set its color matrix. 
            ImageAttributes imageAttributes = new ImageAttributes(); 
            // ColorAdjustType.Bitmap applies the matrix to bitmap drawing, which is how Paint uses
            // it.
            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

            // The caller owns the returned object and must dispose it, as Paint does.
            return imageAttributes;
        }

    }
}
