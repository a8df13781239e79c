/*
 * Keeps the settings for one optional image drawn on a control, and caches a ready-to-draw copy of
 * that image. Changing the image source, size, alignment, indent or transparent color rebuilds the
 * cache through RefreshBitmap, then asks Parent to repaint through DoRefresh. Paint only draws
 * that cached bitmap into the rectangle the caller gives. Changes to position and stretch skip the
 * rebuild, because they affect how the cache is drawn, not its pixels. The cached bitmap belongs
 * to this object and is disposed on each rebuild and in Dispose.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;

namespace Draterio.Windows.Forms.v1.Common {
    [TypeConverter(typeof(SignImageStyleConverter))]
    [Serializable()]
    public class SignImageStyle : IRefreshable, IDisposable,IDefault {

        /// <summary>
        /// Cached copy of the image at its final size with transparency applied; RefreshBitmap
        /// builds it and Paint draws it, and it stays null until a valid source has been set.
        /// </summary>
        private Bitmap MyBitmap;
        private Image PImage = null;
        private ContentAlignment PImageAlign = ContentAlignment.TopLeft;
        private Size PImageSize = Size.Empty;
        private Color PTransparentColor = Color.Empty;
        private ImageList PImageList = null;
        /// <summary>
        /// -1 means no ImageList entry is chosen; the list is used only while Image is null, since
        /// RefreshBitmap prefers Image.
        /// </summary>
        private int PImageIndex = -1;
        private Point PImageIndent = Point.Empty;
        private LeftRightAlignment PImagePosition = LeftRightAlignment.Right;
        private bool PStretchImage = false;

        /// <summary>
        /// Receives repaint requests; while it is null, changing a property still updates the cache
        /// but triggers no repaint.
        /// </summary>
        internal IRefreshable Parent;

        public SignImageStyle() {
        }




        public void DoRefresh() {
            if (Parent != null) Parent.DoRefresh();
        }
        public void DoRefresh(Rectangle RefreshRactangle) {
            if (Parent != null) Parent.DoRefresh(RefreshRactangle);
        }

        /// <summary>
        /// Releases only the cached bitmap; the Image and ImageList assigned by the caller are not
        /// disposed here.
        /// </summary>
        public void Dispose() {
            if (MyBitmap != null) MyBitmap.Dispose();
        }

        /// <summary>
        /// True when every compared field still holds its initializer value, meaning none of those
        /// settings was changed.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault {
            get {
                return PImage == null &&
                    PImageAlign == ContentAlignment.TopLeft &&
                    PTransparentColor == Color.Empty &&
                    PImageList == null &&
                    PImageIndex == -1 &&
                    PImageIndent == Point.Empty &&
                    PImagePosition == LeftRightAlignment.Right &&
                    PStretchImage == false;
            }
        }

        [Description("Indicates the Image to be used to draw.")]
        [DefaultValue(null)]
        public Image Image {
            get {return PImage;}
            // The cache is rebuilt before the repaint request so that the parent paints the new
            // image, not the previous one.
            set {PImage = value;RefreshBitmap();DoRefresh();}
        }

        [Description("Indicates the Alignment of the Image in the drawing surface.")]
        [DefaultValue(ContentAlignment.TopLeft)]
        public ContentAlignment ImageAlign {
            get {return PImageAlign;}
            set {PImageAlign = value;RefreshBitmap();DoRefresh();}
        }

        /// <summary>
        /// Width and height must both be zero or both nonzero; with a size such as (16, 0),
        /// RefreshBitmap skips the rebuild and Paint draws nothing.
        /// </summary>
        [Description("Indicates the size of the Image to be drawn, empty value means it should be drawn it's original size.")]
        public Size ImageSize {
            get {return PImageSize;}
            set {PImageSize = value;RefreshBitmap();DoRefresh();}
        }
        /// <summary>
        /// By the designer's naming convention, the size is written to code only when it is not
        /// Size.Empty, and ResetImageSize restores Size.Empty through the setter so that the cache
        /// is rebuilt.
        /// </summary>
        public bool ShouldSerializeImageSize() {
            return !(PImageSize.Equals(Size.Empty));
        }
        public void ResetImageSize() {
            ImageSize = Size.Empty;
        }

        [Description("Indicates the Color to be considered as Transparent area on non-transparent Images.")]
        public Color TransparentColor {
            get {return PTransparentColor;}
            set {PTransparentColor = value;RefreshBitmap();DoRefresh();}
        }
        public bool ShouldSerializeTransparentColor() {
            return !(PTransparentColor.Equals(Color.Empty));
        }
        public void ResetTransparentColor() {
            TransparentColor = Color.Empty;
        }

        [Description("Indicates the ImageList to be used to pick the Image.")]
        [RefreshProperties(RefreshProperties.Repaint)]
        [DefaultValue(null)]
        public ImageList ImageList {
            get {return PImageList;}
            set {PImageList = value;RefreshBitmap();DoRefresh();}
        }

        [Description("Indicates the Index of the Image to be picked up from the ImageList.")]
        [TypeConverter(typeof(ImageIndexConverter))]
        [Editor(typeof(ImageIndexUITypeEditor),typeof(UITypeEditor))]
        [DefaultValue(-1)]
        public int ImageIndex {
            get {return PImageIndex;}
            set {PImageIndex = value;RefreshBitmap();DoRefresh();}
        }

        [Description("Indicates the indent values for the Image to be drawn.")]
        public Point ImageIndent {
            get {return PImageIndent;}
            set {PImageIndent = value;RefreshBitmap();DoRefresh();}
        }
        public bool ShouldSerializeImageIndent() {
            return !(PImageIndent.Equals(Point.Empty));
        }
        public void ResetImageIndent() {
            ImageIndent = Point.Empty;
        }

        /// <summary>
        /// Only a repaint is requested; Paint does not read this value, so the cache stays valid.
        /// </summary>
        [Description("Indicates the Position of the SignImage.")]
        [DefaultValue(LeftRightAlignment.Right)]
        public LeftRightAlignment ImagePosition {
            get {return PImagePosition;}
            set {PImagePosition = value;DoRefresh();}
        }

        /// <summary>
        /// Stretching happens at draw time in Paint, so no rebuild is needed.
        /// </summary>
        [Description("Indicates whether Image should be drawn stretched.")]
        [DefaultValue(false)]
        [Category("Appearance")]
        public bool StretchImage {
            get {
                return PStretchImage;
            }
            set {
                PStretchImage = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Draws the cached bitmap into MyRectangle; nothing is drawn when there is no image
        /// source, when ImageSize has only one zero dimension, or when no cache exists yet.
        /// </summary>
        internal void Paint(Graphics MyGraphics,Rectangle MyRectangle) {
            int x = 0 , y = 0;
            if ((PImage != null || (PImageList != null && PImageIndex >= 0)) && ((PImageSize.Height != 0 && PImageSize.Width != 0) || (PImageSize.Height == 0 && PImageSize.Width == 0)) && ((PImageSize.Height != 0 && PImageSize.Width != 0) || (PImageSize.Height == 0 && PImageSize.Width == 0))) {
                if (this.MyBitmap != null) {
                    // Scales the whole cache to fill the rectangle and ignores both indent and
                    // alignment.
                    if (PStretchImage) {
                            MyGraphics.DrawImage(MyBitmap,MyRectangle,0,0,MyBitmap.Width,MyBitmap.Height,GraphicsUnit.Pixel);
                    } else {
                        // Inflating by negative amounts shrinks every side: a rectangle
                        // (0,0,100,40) with indent (4,2) becomes (4,2,92,36). MyRectangle is a
                        // value copy, so the caller's rectangle is unchanged.
                        if (!PImageIndent.IsEmpty)
                            MyRectangle.Inflate(-PImageIndent.X,-PImageIndent.Y);
                        // Works out the bitmap's top-left corner. Centering uses integer division,
                        // so MiddleCenter in that 92-wide rectangle with a 16-wide bitmap gives x
                        // = (92 - 16) / 2 + 4 = 42.
                        switch (PImageAlign) {
                            case ContentAlignment.BottomCenter :
                                y = MyRectangle.Bottom - MyBitmap.Height;
                                x = ((MyRectangle.Width - MyBitmap.Width) / 2) + MyRectangle.Left;
                                break;
                            case ContentAlignment.BottomLeft :
                                y = MyRectangle.Bottom - MyBitmap.Height;
                                x = MyRectangle.Left;
                                break;
                            case ContentAlignment.BottomRight :
                                y = MyRectangle.Bottom - MyBitmap.Height;
                                x = MyRectangle.Right - MyBitmap.Width;
                                break;
                            case ContentAlignment.MiddleCenter :
                                y = ((MyRectangle.Height - MyBitmap.Height) / 2) + MyRectangle.Top;
                                x = ((MyRectangle.Width - MyBitmap.Width) / 2) + MyRectangle.Left;
                                break;
                            case ContentAlignment.MiddleLeft :
                                y = ((MyRectangle.Height - MyBitmap.Height) / 2) + MyRectangle.Top;
                                x = MyRectangle.Left;
                                break;
                            case ContentAlignment.MiddleRight :
                                y = ((MyRectangle.Height - MyBitmap.Height) / 2) + MyRectangle.Top;
                                x = MyRectangle.Right - MyBitmap.Width;
                                break;
                            case ContentAlignment.TopCenter :
                                y = MyRectangle.Top;
                                x = ((MyRectangle.Width - MyBitmap.Width) / 2) + MyRectangle.Left;
                                break;
                            case ContentAlignment.TopLeft :
                                y = MyRectangle.Top;
                                x = MyRectangle.Left;
                                break;
                            case ContentAlignment.TopRight :
                                y = MyRectangle.Top;
                                x = MyRectangle.Right - MyBitmap.Width;
                                break;
                        }
                        // Draws at the bitmap's own pixel size; any scaling was already done when
                        // the cache was built.
                        MyGraphics.DrawImageUnscaled(MyBitmap,x,y);
                    }
                }
            }
        }       

        /// <summary>
        /// Rebuilds MyBitmap from Image or, failing that, from the chosen ImageList entry, sized to
        /// ImageSize (or to the source's size when ImageSize is empty) and with transparency
        /// applied.
        /// </summary>
        internal void RefreshBitmap() {
            bool ifValid = false;
            if (PImage != null) {
                ifValid = true;
            }
            if (!ifValid) {
                if (PImageList != null) {
                    if (PImageIndex > -1) {
                        ifValid = true;
                    }
                }
            }
            // When an ImageList is assigned but has no entry at ImageIndex, the rebuild is
            // skipped, even if Image is set; with the default index -1 this test never fails.
            if (ifValid) {
                if (PImageList != null) {
                    if (PImageList.Images.Count <= PImageIndex) {
                        ifValid = false;
                    }
                }
            }
            if (ifValid) {
                if (((PImageSize.Height != 0 && PImageSize.Width != 0) || (PImageSize.Height == 0 && PImageSize.Width == 0)) && ((PImageSize.Height != 0 && PImageSize.Width != 0) || (PImageSize.Height == 0 && PImageSize.Width == 0))) {
                    Size mySize;
                    // An empty ImageSize means the source's native size is used, so a 32x32
                    // ImageList entry gives a 32x32 cache.
                    if (PImageSize == Size.Empty) {
                        if (PImage != null) {
                            mySize = PImage.Size;
                        } else {
                            mySize = PImageList.Images[PImageIndex].Size;
                        }
                    } else {
                        mySize = PImageSize;
                    }
                    // The previous cache is released before it is replaced, since this object owns
                    // it.
                    if (MyBitmap != null) MyBitmap.Dispose();
                    MyBitmap = new Bitmap(mySize.Width,mySize.Height);
                    Bitmap myBitmap = null;
                    // Works on a copy so that MakeTransparent does not alter the Image or
                    // ImageList entry the caller supplied.
                    if (PImage != null) {
                        myBitmap = new Bitmap(this.PImage);
                    } else {
                        myBitmap = new Bitmap(PImageList.Images[PImageIndex]);
                    }
                    // Color.Empty selects the parameterless MakeTransparent overload; any other
                    // color makes exactly that color transparent.
                    if (PTransparentColor == Color.Empty) {
                        myBitmap.MakeTransparent();
                    } else {
                        myBitmap.MakeTransparent(PTransparentColor);
                    }

                    Graphics myGraphics = Graphics.FromImage(this.MyBitmap);
                    if (PImage != null) {
                        // Scales the full source onto the target size, so a 32x32 source with
                        // ImageSize 16x16 is drawn at half size.
                        myGraphics.DrawImage(myBitmap,new Rectangle(0,0,mySize.Width , mySize.Height),0,0,PImage.Width,PImage.Height,GraphicsUnit.Pixel);
                    } else {
                        myGraphics.DrawImage(myBitmap,new Rectangle(0,0,mySize.Width , mySize.Height),0,0,PImageList.Images[PImageIndex].Width , PImageList.Images[PImageIndex].Height ,GraphicsUnit.Pixel);
                    }
                    myGraphics.Dispose();
                    myBitmap.Dispose();
                }
            }
        }
    
    }
}
