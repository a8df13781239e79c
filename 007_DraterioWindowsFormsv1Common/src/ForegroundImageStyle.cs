/*
 * Describes a control's foreground image: its source (a direct Image, or an ImageList entry by
 * index or key), alignment, size, indent, transparent colour and an optional mirror or fade
 * effect. Each property setter stores its value and, unless SuspendProperties is set, issues a new
 * ChangeId, rebuilds a cached pre-rendered bitmap through RefreshBitmap, then asks Parent to
 * repaint. Paint draws that cached bitmap into a rectangle, honouring stretch, indent, alignment
 * and right-to-left flipping, and GetTextRectangle trims a text area so text does not share the
 * image's band. RealImageSize reports the cached bitmap's size and rebuilds it on read while it is
 * Empty.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Drawing;
namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The cached bitmap belongs to each instance and is released by Dispose; Image and ImageList
    /// are only referenced.
    /// </summary>
    [TypeConverter(typeof(ForegroundImageStyleConverter))]
    [Serializable]
    public class ForegroundImageStyle : IRefreshable, ICloneable, IDisposable, IDefault
    {
      #region Attributes

      private ContentAlignment PImageAlign = ContentAlignment.TopLeft;
      /// <summary>
      /// Empty means the source's natural size. A size with exactly one zero dimension makes
      /// RefreshBitmap report an empty image and makes Paint draw nothing.
      /// </summary>
      private Size PImageSize = Size.Empty;
      private Color PTransparentColor = Color.Empty;
      /// <summary>
      /// -1 means no index. Both RefreshBitmap and the draw-size choice test the index before the
      /// key, so a valid index wins when both are set.
      /// </summary>
      private int PImageIndex = -1;
      private Point PImageIndent = Point.Empty;
      /// <summary>
      /// Empty string means no key; the key is used only when Image is null and the index is not
      /// above -1.
      /// </summary>
      private string PImageKey = string.Empty;
      private Image PImage;
      private ImageList PImageList;
      private bool PStretchImage;
      /// <summary>
      /// Percentage of the drawn height added below the image as a reflection; 50 matches the value
      /// IsDefault expects.
      /// </summary>
      private int PMirrorSize = 50;
      /// <summary>
      /// Percentage of the source height at which the fade begins; rows above it keep their alpha.
      /// </summary>
      private int PFadeStart = 50;
      private ImageEffect PImageEffect = ImageEffect.None;
        /// <summary>
        /// Size of the cached bitmap, taller than the draw size when Mirror is applied. Empty means
        /// no bitmap could be built or none has been built yet.
        /// </summary>
        private Size PRealImageSize = Size.Empty;
        /// <summary>
        /// Replaced with a new Guid on every setter call that is not suspended and on every
        /// RealImageSize assignment, so a holder of an older Guid can tell that the appearance
        /// changed.
        /// </summary>
        private Guid PChangeId = Guid.NewGuid();


        #endregion

        #region Private&Internal Members

        /// <summary>
        /// Receives repaint requests; while it is null the DoRefresh overloads do nothing.
        /// </summary>
        internal IRefreshable Parent;
      /// <summary>
      /// Pre-rendered image at its final draw size with transparency and effects already applied,
      /// so Paint only positions it.
      /// </summary>
      private Bitmap MyBitmap;
      /// <summary>
      /// While true, setters store their value without rebuilding, repainting or changing ChangeId;
      /// Clone uses this to copy many properties without a rebuild per property.
      /// </summary>
      internal bool SuspendProperties;

      internal Guid ChangeId
      {
          get { return PChangeId; }
      }

        /// <summary>
        /// Reading while Empty calls RefreshBitmap. If the settings still yield no image the value
        /// stays Empty, so every later read runs RefreshBitmap again.
        /// </summary>
        internal Size RealImageSize
        {
            get
            {
                if (PRealImageSize == Size.Empty)
                    RefreshBitmap();

                return PRealImageSize;
            }
            set
            {
                PRealImageSize = value;
                // RefreshBitmap always ends by assigning this property, so every rebuild also
                // produces a new ChangeId.
                PChangeId = Guid.NewGuid();
            }
        }

      #endregion

      #region Constructors

      public ForegroundImageStyle()
      {
      }
      #endregion

      #region Public Methods

      public void DoRefresh()
      {
         if (Parent != null)
         {
            Parent.DoRefresh();
         }
      }

      public void DoRefresh(Rectangle RefreshRactangle)
      {
         if (Parent != null)
         {
            Parent.DoRefresh(RefreshRactangle);
         }
      }

      

      #region ICloneable Members
      /// <summary>
      /// Properties are copied while SuspendProperties is set, so each setter skips the rebuild and
      /// repaint. The cached bitmap is then cloned directly instead of rebuilt. Parent is not
      /// copied.
      /// </summary>
      public object Clone()
      {
            ForegroundImageStyle MyResult = new ForegroundImageStyle();
         MyResult.SuspendProperties = true;
         MyResult.Image = this.Image;
         MyResult.ImageAlign = this.ImageAlign;
         MyResult.ImageIndent = this.ImageIndent;
         MyResult.ImageIndex = this.ImageIndex;
         MyResult.ImageKey = this.ImageKey;
         MyResult.ImageList = this.ImageList;
         MyResult.ImageSize = this.ImageSize;
         MyResult.TransparentColor = this.TransparentColor;
         MyResult.StretchImage = this.StretchImage;
         MyResult.FadeStart = this.FadeStart;
         MyResult.ImageEffect = this.ImageEffect;
         MyResult.MirrorSize = this.MirrorSize;
         // If cloning throws, the copy simply has no cached bitmap until a later setter call that
         // is not suspended rebuilds it.
         if (MyBitmap != null)
         {
            try
            {
               MyResult.MyBitmap = (Bitmap)MyBitmap.Clone();
            }
            catch { }
         }
            // Reading this.RealImageSize can trigger a rebuild on the source when its size is
            // Empty. The assignment also gives the copy its own new ChangeId, so original and copy
            // never share one.
            MyResult.RealImageSize = RealImageSize;
           MyResult.SuspendProperties = false;
         return MyResult;
      }
      #endregion

      #region IDisposable Members

      /// <summary>
      /// Only the cached bitmap is disposed; the assigned Image and ImageList are not touched.
      /// </summary>
      public void Dispose()
      {
         if (MyBitmap != null)
            MyBitmap.Dispose();
      }
      #endregion
      #endregion

      #region Public Properties

      [Browsable(false)]
      public bool IsDefault
      {
         get
         {
            // Compares backing fields with their initial values. The derived RealImageSize and
            // ChangeId are left out, so a style that has only been painted still counts as
            // default.
            return (this.PImage == null &&
               this.PImageAlign == ContentAlignment.TopLeft &&
               this.PImageSize == Size.Empty &&
               this.PTransparentColor == Color.Empty &&
               this.PImageList == null &&
               this.PImageIndex == -1 &&
               this.PImageIndent == Point.Empty &&
               this.PStretchImage == false &&
               this.PImageEffect == ImageEffect.None &&
               this.PMirrorSize == 50 &&
               this.PFadeStart == 50 &&
               this.PImageKey == string.Empty
               );
         }
      }

      [DefaultValue(null)]
      [Description("Indicates the Image to be used to draw.")]
      public Image Image
      {
         get
         {
            return PImage;
         }
         set
         {
            // Every setter below follows this order: store, new ChangeId, rebuild the cache, then
            // repaint, so the repaint draws the freshly built bitmap.
            this.PImage = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      [Description("Indicates the Alignment of the Image in the drawing surface.")]
      [DefaultValue(ContentAlignment.TopLeft)]
      public ContentAlignment ImageAlign
      {
         get
         {
            return PImageAlign;
         }
         set
         {
            this.PImageAlign = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      [Description("Indicates the size of the Image to be drawn, empty value means it should be drawn it's original size.")]
      public Size ImageSize
      {
         get
         {
            return PImageSize;
         }
         set
         {
            this.PImageSize = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      /// <summary>
      /// Size, Color and Point have no constant usable in DefaultValue, so these ShouldSerialize
      /// and Reset pairs give the Windows Forms designer its default test instead.
      /// </summary>
      public bool ShouldSerializeImageSize()
      {
         return !this.PImageSize.Equals(Size.Empty);
      }

      /// <summary>
      /// Goes through the property setter, so a reset also rebuilds and repaints unless suspended.
      /// </summary>
      public void ResetImageSize()
      {
         this.ImageSize = Size.Empty;
      }

      [Description("Indicates the Color to be considered as Transparent area on non-transparent Images.")]
      public Color TransparentColor
      {
         get
         {
            return PTransparentColor;
         }
         set
         {
            this.PTransparentColor = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      public bool ShouldSerializeTransparentColor()
      {
         return !this.PTransparentColor.Equals(Color.Empty);
      }

      public void ResetTransparentColor()
      {
         this.TransparentColor = Color.Empty;
      }

      [DefaultValue(null)]
      [Description("Indicates the ImageList to be used to pick the Image.")]
      [RefreshProperties(RefreshProperties.Repaint)]
      public ImageList ImageList
      {
         get
         {
            return PImageList;
         }
         set
         {
            this.PImageList = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      [DefaultValue(-1)]
      [Editor(typeof(ImageIndexUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
      [TypeConverter(typeof(ImageIndexConverter))]
      [Description("Indicates the Index of the Image to be picked up from the ImageList.")]
      public int ImageIndex
      {
         get
         {
            return PImageIndex;
         }
         set
         {
            // An index at or past the list's image count makes RefreshBitmap set RealImageSize to
            // Empty instead of throwing.
            this.PImageIndex = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      [Description("Indicates the indent values for the Image to be drawn.")]
      public Point ImageIndent
      {
         get
         {
            return PImageIndent;
         }
         set
         {
            this.PImageIndent = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      public bool ShouldSerializeImageIndent()
      {
         return !this.PImageIndent.Equals(Point.Empty);
      }

      public void ResetImageIndent()
      {
         this.ImageIndent = Point.Empty;
      }

      [Description("Indicates whether Image should be drawn stretched.")]
      [DefaultValue(false)]
      public bool StretchImage
      {
         get
         {
            return PStretchImage;
         }
         set
         {
            this.PStretchImage = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      [DefaultValue("")]
      [Editor(typeof(ImageKeyUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
      [TypeConverter(typeof(ImageKeyConverter))]
      [Description("Indicates the Key of the Image to be picked up from the ImageList.")]
      public string ImageKey
      {
         get
         {
            return PImageKey;
         }
         set
         {
            this.PImageKey = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      [DefaultValue(ImageEffect.None)]
      [Description("Indicates the effect to be applied to the image.")]
      public ImageEffect ImageEffect
      {
         get
         {
            return PImageEffect;
         }
         set
         {
            this.PImageEffect = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      [DefaultValue(50)]
      [Description("Indicates the size of the mirror effect as a percentage of the original image size.")]
      public int MirrorSize
      {
         get
         {
            return PMirrorSize;
         }
         set
         {
            // Example: a 40-pixel-high draw size with 50 gives a 20-row reflection. With 0 the
            // pixel count works out to 0, so no reflection rows are added.
            this.PMirrorSize = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }

      [Description("Indicates the percentage of Image height to start the fade effect.")]
      [DefaultValue(50)]
      public int FadeStart
      {
         get
         {
            return PFadeStart;
         }
         set
         {
            // Example: an 80-row source with 50 starts fading at row 40. With 100 the fade starts
            // at the last row and the loop never runs.
            this.PFadeStart = value;
            if (!SuspendProperties)
            {
                  PChangeId = Guid.NewGuid();
               this.RefreshBitmap();
               this.DoRefresh();
            }
         }
      }
      #endregion

      #region Private&Internal Methods

      internal bool IsEmpty()
      {
            // Reading RealImageSize here may rebuild the cache as a side effect.
            return this.RealImageSize == Size.Empty;
      }

      /// <summary>
      /// MyRectangle is a struct parameter, so the Inflate below changes only this method's copy.
      /// Nothing is drawn until RefreshBitmap has produced MyBitmap.
      /// </summary>
      internal void Paint(Graphics MyGraphics, Rectangle MyRectangle, RightToLeft MyRightToLeft)
      {
         int x = 0;
         int y = 0;

         if (PImage != null || (PImageList != null && (PImageIndex >= 0 || PImageKey != string.Empty)))
         {
            // Together with the next check, skips drawing when exactly one of ImageSize's
            // dimensions is zero, matching RefreshBitmap's exit rule.
            if (!(PImageSize.Height == 0 && PImageSize.Width != 0))
            {
               if (!(PImageSize.Height != 0 && PImageSize.Width == 0))
               {
                  if (MyBitmap != null)
                  {
                     if (PStretchImage)
                     {
                        // Stretch scales the whole cached bitmap to the full rectangle, ignoring
                        // indent and alignment.
                        MyGraphics.DrawImage(MyBitmap, MyRectangle, 0, 0, MyBitmap.Width, MyBitmap.Height, GraphicsUnit.Pixel);
                     }
                     else
                     {
                        if (!PImageIndent.IsEmpty)
                        {
                           // Negative inflation shrinks each side. Example: (0,0,100,50) with
                           // indent (5,3) becomes (5,3,90,44).
                           MyRectangle.Inflate(-PImageIndent.X, -PImageIndent.Y);
                        }

                        ContentAlignment MyAlignment = PImageAlign;
                        if (MyRightToLeft == RightToLeft.Yes)
                        {
                           // Right-to-left swaps only the horizontal part of the alignment; the
                           // vertical part stays.
                           MyAlignment = RtlContentAlignment(PImageAlign);
                        }

                        switch (MyAlignment)
                        {
                           case ContentAlignment.BottomCenter:
                              y = MyRectangle.Bottom - MyBitmap.Height;
                              // Integer division rounds the centre offset down. Example: width
                              // 100, bitmap 31, left 0 gives x = 34.
                              x = ((MyRectangle.Width - MyBitmap.Width) / 2) + MyRectangle.Left;
                              break;
                           case ContentAlignment.BottomLeft:
                              y = MyRectangle.Bottom - MyBitmap.Height;
                              x = MyRectangle.Left;
                              break;
                           case ContentAlignment.BottomRight:
                              y = MyRectangle.Bottom - MyBitmap.Height;
                              x = MyRectangle.Right - MyBitmap.Width;
                              break;
                           case ContentAlignment.MiddleCenter:
                              y = ((MyRectangle.Height - MyBitmap.Height) / 2) + MyRectangle.Top;
                              x = ((MyRectangle.Width - MyBitmap.Width) / 2) + MyRectangle.Left;
                              break;
                           case ContentAlignment.MiddleLeft:
                              y = ((MyRectangle.Height - MyBitmap.Height) / 2) + MyRectangle.Top;
                              x = MyRectangle.Left;
                              break;
                           case ContentAlignment.MiddleRight:
                              y = ((MyRectangle.Height - MyBitmap.Height) / 2) + MyRectangle.Top;
                              x = MyRectangle.Right - MyBitmap.Width;
                              break;
                           case ContentAlignment.TopCenter:
                              y = MyRectangle.Top;
                              x = ((MyRectangle.Width - MyBitmap.Width) / 2) + MyRectangle.Left;
                              break;
                           case ContentAlignment.TopLeft:
                              y = MyRectangle.Top;
                              x = MyRectangle.Left;
                              break;
                           case ContentAlignment.TopRight:
                              y = MyRectangle.Top;
                              x = MyRectangle.Right - MyBitmap.Width;
                              break;
                        } //switch

                        // The bitmap is drawn at its own pixel size; any scaling was already done
                        // in RefreshBitmap.
                        MyGraphics.DrawImageUnscaled(MyBitmap, x, y);
                     }
                  }
               }
            }
         }
      }

      /// <summary>
      /// Rebuilds MyBitmap from the current settings; every setter call that is not suspended
      /// triggers it, and so does reading RealImageSize while it is Empty.
      /// </summary>
      internal void RefreshBitmap()
      {
         #region Exit Conditions

         // Starts as no exit; a missing Image sets it, and an ImageList with an index or key
         // clears it again.
         bool ExitCondition = false;

         if (PImage == null)
         {
            ExitCondition = true;
         }
         if (ExitCondition && PImageList != null)
         {
            if (PImageIndex > -1 || PImageKey != string.Empty)
            {
               ExitCondition = false;
            }
         }
         // These range checks run whenever a list is set, also when Image is set. An out-of-range
         // index or a key absent from the list ends the rebuild.
         if (!ExitCondition && PImageList != null)
         {
            // The key is only checked when the index test does not apply, which matches the
            // index-before-key order used below.
            if (PImageIndex > -1 && PImageList.Images.Count <= PImageIndex)
            {
               ExitCondition = true;
            }
            else if (PImageKey != string.Empty && !PImageList.Images.Keys.Contains(PImageKey))
            {
               ExitCondition = true;
            }
         }

         if (!ExitCondition)
         {
            if ((PImageSize.Height == 0 && PImageSize.Width != 0) || (PImageSize.Height != 0 && PImageSize.Width == 0))
            {
               ExitCondition = true;
            }
         }

         // Only the reported size is cleared here; MyBitmap keeps whatever it held before.
         if (ExitCondition)
         {
               RealImageSize = Size.Empty;
            return;
         }
         #endregion

         Size MyDrawSize;

         // Source order for the natural size is Image, then index, then key, the same order used
         // to pick the pixels below.
         if (PImageSize == Size.Empty)
         {
            if (PImage != null)
            {
               MyDrawSize = PImage.Size;
            }
            else if (PImageIndex > -1)
            {
               MyDrawSize = PImageList.Images[PImageIndex].Size;
            }
            else
            {
               MyDrawSize = PImageList.Images[PImageKey].Size;
            }

         }
         else
         {
            MyDrawSize = PImageSize;
         }

         // The previous cache is disposed before it is replaced, so each rebuild holds only one
         // cached bitmap.
         if (MyBitmap != null)
            MyBitmap.Dispose();

         MyBitmap = new Bitmap(MyDrawSize.Width, MyDrawSize.Height);
         Bitmap MyOriginalImage = null;
         if (PImage != null)
        {
            // A working copy is taken so MakeTransparent and the fade's SetPixel calls never alter
            // the caller's Image or the list's stored images.
            MyOriginalImage = new Bitmap(PImage);
         }
         else if (PImageIndex > -1)
         {
            MyOriginalImage = (Bitmap)PImageList.Images[PImageIndex].Clone();
         }
         else
         {
            MyOriginalImage = (Bitmap)PImageList.Images[PImageKey].Clone();
         }
         if (PTransparentColor != Color.Empty)
         {
            // Every pixel of exactly this colour becomes fully transparent in the working copy.
            MyOriginalImage.MakeTransparent(PTransparentColor);
         }

         Graphics MyBitmapGraphics = Graphics.FromImage(MyBitmap);

         // Non-fade paths scale the source into the cache now; Mirror then builds its reflection
         // from this scaled result.
         if (PImageEffect != ImageEffect.Fade)
         {
            if (PImage != null)
            {
               MyBitmapGraphics.DrawImage(MyOriginalImage, new Rectangle(0, 0, MyDrawSize.Width, MyDrawSize.Height), 0, 0, PImage.Width, PImage.Height, GraphicsUnit.Pixel);
            }
            else if (PImageIndex > -1)
            {
               MyBitmapGraphics.DrawImage(MyOriginalImage, new Rectangle(0, 0, MyDrawSize.Width, MyDrawSize.Height), 0, 0, PImageList.Images[PImageIndex].Width, PImageList.Images[PImageIndex].Height, GraphicsUnit.Pixel);
            }
            else
            {
               MyBitmapGraphics.DrawImage(MyOriginalImage, new Rectangle(0, 0, MyDrawSize.Width, MyDrawSize.Height), 0, 0, PImageList.Images[PImageKey].Width, PImageList.Images[PImageKey].Height, GraphicsUnit.Pixel);
            }
         }


         #region Apply Image Effects
         switch (PImageEffect)
         {
            case ImageEffect.Mirror:
               // Example: draw height 40 and MirrorSize 50 give 40 / (100 / 50) = 20 reflection
               // rows.
               int MirrorSizeInPixels = Convert.ToInt32(Convert.ToDouble(MyDrawSize.Height) / (100D / PMirrorSize));
               Bitmap MyMirror = (Bitmap)MyBitmap.Clone();
               // Rotate180FlipX amounts to a vertical flip, so row 0 of MyMirror is the bottom row
               // of the image, the row that meets the image's lower edge.
               MyMirror.RotateFlip(RotateFlipType.Rotate180FlipX);
               float FadeSize = (float)0.5;
               // Alpha starts at half and drops by an equal step each row. With 20 rows the step
               // is 0.025, so rows get 0.5, 0.475, down to 0.025 times their alpha.
               float FadeValue = FadeSize / Convert.ToSingle(MirrorSizeInPixels);
               for (int y = 0; y < MirrorSizeInPixels; y++)
               {
                  for (int x = 0; x < MyMirror.Width; x++)
                  {
                     Color MyPexel = MyMirror.GetPixel(x, y);
                     MyPexel = Color.FromArgb(Convert.ToByte(Convert.ToSingle(MyPexel.A) * FadeSize), MyPexel);
                     MyMirror.SetPixel(x, y, MyPexel);
                  }
                  FadeSize -= FadeValue;
                  if (FadeSize < 0)
                  {
                     FadeSize = 0;
                  }
               }

               //Redim MyBitmap to add Image Reflection.
               Bitmap NewBmp = new Bitmap(MyDrawSize.Width, MyDrawSize.Height + MirrorSizeInPixels);
               // The new bitmap is only MirrorSizeInPixels taller than the image, so only the
               // faded rows fit below it. Example: 40 + 20 = 60 rows.
               Graphics NewBmpGraphics = Graphics.FromImage(NewBmp);
               NewBmpGraphics.DrawImageUnscaled(MyBitmap, 0, 0);
               NewBmpGraphics.DrawImageUnscaled(MyMirror, 0, MyDrawSize.Height, MyDrawSize.Width, MirrorSizeInPixels);
               NewBmpGraphics.Dispose();

               MyMirror.Dispose();
               MyBitmap.Dispose();
               // NewBmp becomes the cache, so RealImageSize below reports the taller size and
               // Paint aligns the image and its reflection as one block.
               MyBitmap = NewBmp;
               break;

            case ImageEffect.Fade:
               // Worked on the source's own height. Example: 80 rows and FadeStart 50 give 40; the
               // factor is 1 / (80 − 40) = 0.025, so row 40 keeps full alpha, row 41 keeps 0.975,
               // and so on.
               int FadeStartInPixels = Convert.ToInt32(Convert.ToDouble(MyOriginalImage.Height) / (100D / PFadeStart));
               float FadePower = 1;
               float FadeFactor = FadePower / Convert.ToSingle(MyOriginalImage.Height - FadeStartInPixels);
               // The fade works on MyOriginalImage at its own pixel size, and the row range comes
               // from that size too. This is why the Fade path skipped the earlier draw and draws
               // the faded source here instead.
               for (int y = FadeStartInPixels; y < MyOriginalImage.Height; y++)
               {
                  for (int x = 0; x < MyOriginalImage.Width; x++)
                  {
                     Color MyColor = MyOriginalImage.GetPixel(x, y);
                     MyColor = Color.FromArgb(Convert.ToByte(Convert.ToSingle(MyColor.A) * FadePower), MyColor);
                     MyOriginalImage.SetPixel(x, y, MyColor);
                  }
                  FadePower -= FadeFactor;
                  // The clamp keeps the factor from going negative through float rounding, since a
                  // negative value would make the byte conversion fail.
                  if (FadePower < 0)
                  {
                     FadePower = 0;
                  }
               }

               if (PImage != null)
               {
                  MyBitmapGraphics.DrawImage(MyOriginalImage, new Rectangle(0, 0, MyDrawSize.Width, MyDrawSize.Height), 0, 0, PImage.Width, PImage.Height, GraphicsUnit.Pixel);
               }
               else if (PImageIndex > -1)
               {
                  MyBitmapGraphics.DrawImage(MyOriginalImage, new Rectangle(0, 0, MyDrawSize.Width, MyDrawSize.Height), 0, 0, PImageList.Images[PImageIndex].Width, PImageList.Images[PImageIndex].Height, GraphicsUnit.Pixel);
               }
               else
               {
                  MyBitmapGraphics.DrawImage(MyOriginalImage, new Rectangle(0, 0, MyDrawSize.Width, MyDrawSize.Height), 0, 0, PImageList.Images[PImageKey].Width, PImageList.Images[PImageKey].Height, GraphicsUnit.Pixel);
               }

               break;

            default:
               break;
         } //switch
         #endregion

         // Assigning through the property also issues a new ChangeId for this rebuild.
         RealImageSize = MyBitmap.Size;
         MyBitmapGraphics.Dispose();
         MyOriginalImage.Dispose();
      }

      /// <summary>
      /// Returns the text area with the image's height taken off when image and text share the top
      /// or the bottom band. Example: (0,0,100,60) with a 16-pixel image and both top-aligned gives
      /// (0,16,100,44).
      /// </summary>
      internal Rectangle GetTextRectangle(Rectangle MyRectangle, ContentAlignment MyTextAlignment)
      {
         #region Exit Conditions

         bool ExitCondition = false;

         if (PImage == null)
         {
            ExitCondition = true;
         }
         // Only a direct Image or an in-range index counts here; a key-only image leaves the
         // rectangle unchanged.
         if (ExitCondition && PImageList != null && PImageIndex > -1 && PImageIndex < PImageList.Images.Count)
         {
            ExitCondition = false;
         }

         if (!ExitCondition)
         {
            if ((PImageSize.Height == 0 && PImageSize.Width != 0) || (PImageSize.Height != 0 && PImageSize.Width == 0))
            {
               ExitCondition = true;
            }
         }

         if (ExitCondition)
         {
            return MyRectangle;
         }
         #endregion

         Size MyDrawSize;

         // Uses ImageSize or the source's natural size, not RealImageSize, so a mirror
         // reflection's extra rows and the indent are not taken off the text area.
         if (PImageSize == Size.Empty)
         {
            if (PImage != null)
            {
               MyDrawSize = PImage.Size;
            }
            else
            {
               MyDrawSize = PImageList.Images[PImageIndex].Size;
            }
         }
         else
         {
            MyDrawSize = PImageSize;
         }

         if (PImageAlign == ContentAlignment.BottomCenter || PImageAlign == ContentAlignment.BottomLeft || PImageAlign == ContentAlignment.BottomRight)
         {
             if (MyTextAlignment == ContentAlignment.BottomCenter || MyTextAlignment == ContentAlignment.BottomLeft || MyTextAlignment == ContentAlignment.BottomRight)
             {
                // Bottom band: the top stays and the height shrinks by the image height.
                return new Rectangle(MyRectangle.Left, MyRectangle.Top, MyRectangle.Width, MyRectangle.Height - MyDrawSize.Height);
         }
      }

         if (PImageAlign == ContentAlignment.MiddleCenter || PImageAlign == ContentAlignment.MiddleLeft || PImageAlign == ContentAlignment.MiddleRight)
         {
            if (MyTextAlignment == ContentAlignment.MiddleCenter || MyTextAlignment == ContentAlignment.MiddleLeft || MyTextAlignment == ContentAlignment.MiddleRight)
            {
               // Middle band: the image and the text overlap vertically, so the rectangle is
               // returned whole.
               return MyRectangle;
            }
         }

         if (PImageAlign == ContentAlignment.TopCenter || PImageAlign == ContentAlignment.TopLeft || PImageAlign == ContentAlignment.TopRight)
         {
             if (MyTextAlignment == ContentAlignment.TopCenter || MyTextAlignment == ContentAlignment.TopLeft || MyTextAlignment == ContentAlignment.TopRight)
             {
                return new Rectangle(MyRectangle.Left, MyRectangle.Top + MyDrawSize.Height, MyRectangle.Width, MyRectangle.Height - MyDrawSize.Height);
      }
         }
         // Image and text in different bands never collide, so the rectangle is returned
         // unchanged.
         return MyRectangle;
      }

      /// <summary>
      /// Swaps Left and Right within each row; the Center alignments fall through to the default
      /// and stay as they are.
      /// </summary>
      private ContentAlignment RtlContentAlignment(ContentAlignment MyContentAlignment)
      {
         switch (MyContentAlignment)
         {
            case ContentAlignment.BottomLeft:
               return ContentAlignment.BottomRight;
            case ContentAlignment.BottomRight:
               return ContentAlignment.BottomLeft;
            case ContentAlignment.MiddleLeft:
               return ContentAlignment.MiddleRight;
            case ContentAlignment.MiddleRight:
               return ContentAlignment.MiddleLeft;
            case ContentAlignment.TopLeft:
               return ContentAlignment.TopRight;
            case ContentAlignment.TopRight:
               return ContentAlignment.TopLeft;
            default:
               return MyContentAlignment;
         }
      }
      #endregion
   }
}
