/*
 * Holds the settings for a faint background picture, builds a ready-to-draw bitmap from them and
 * paints that bitmap into a rectangle. The picture comes from Image, or, when Image is null, from
 * ImageList by ImageIndex or ImageKey. Each property setter stores its value and, unless
 * SuspendProperties is set, replaces ChangeId, calls RefreshBitmap to rebuild MyBitmap and asks
 * Parent to repaint. RefreshBitmap applies the transparent color, the color filter, the alpha and
 * the mirror or fade effect once, so Paint only has to position and draw the cached MyBitmap.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    [Serializable()]
    [TypeConverter(typeof(BackgroundImageStyleConverter))]
    public class BackgroundImageStyle : IRefreshable, ICloneable, IDisposable, IDefault
    {
        /// <summary>
        /// Opacity as a percentage from 0 to 100. RefreshBitmap turns it into a factor from 0.0 to
        /// 1.0 and multiplies each pixel's alpha by it.
        /// </summary>
        private int PAlpha = 24;
        private Image PImage;
        /// <summary>
        /// Used only in Normal size mode, where Paint uses it to place the bitmap inside the
        /// rectangle.
        /// </summary>
        private ContentAlignment PImageAlign = ContentAlignment.BottomRight;
        private SizeMode PSizeMode = SizeMode.Normal;
        /// <summary>
        /// Size.Empty means the source image's own size. If exactly one dimension is zero, both
        /// RefreshBitmap and Paint give up.
        /// </summary>
        private Size PImageSize = Size.Empty;
        private Color PTransparentColor = Color.Empty;
        private Color PFilterColor = Color.Empty;
        private ImageList PImageList;
        /// <summary>
        /// -1 means no index is chosen. The list is used only when the index is above -1 or
        /// ImageKey is non-empty.
        /// </summary>
        private int PImageIndex = -1;
        private Point PImageIndent = Point.Empty;
        private ImageEffect PImageEffect = ImageEffect.None;
        /// <summary>
        /// Height of the reflection as a percentage of the drawn height.
        /// </summary>
        private int PMirrorSize = 50;
        private string PImageKey = string.Empty;
        /// <summary>
        /// Percentage of the source image height at which the fade begins.
        /// </summary>
        private int PFadeStart = 50;
        /// <summary>
        /// Receives refresh requests. While it is null, DoRefresh does nothing.
        /// </summary>
        internal IRefreshable Parent;
        /// <summary>
        /// Bitmap prepared by RefreshBitmap and drawn by Paint. This instance disposes it when a
        /// rebuild replaces it or when Dispose is called.
        /// </summary>
        internal Bitmap MyBitmap;
        /// <summary>
        /// While true, property setters only store their value and skip the ChangeId update, the
        /// rebuild and the repaint.
        /// </summary>
        internal bool SuspendProperties;
        /// <summary>
        /// Size of MyBitmap after the last successful rebuild. Size.Empty means no bitmap has been
        /// built or none could be.
        /// </summary>
        private Size PRealImageSize = Size.Empty;
        /// <summary>
        /// Replaced with a new Guid on every effective change, so a holder of an earlier value can
        /// tell that the style changed.
        /// </summary>
        private Guid PChangeId = Guid.NewGuid();

        public BackgroundImageStyle()
        {
        }

        /// <summary>
        /// Forwards the repaint request to Parent, so a change here repaints the owning surface.
        /// </summary>
        public void DoRefresh()
        {
            if ((Parent != null) == false) return;
            Parent.DoRefresh();
        }
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if ((Parent != null) == false) return;
            Parent.DoRefresh(RefreshRactangle);
        }

        /// <summary>
        /// Builds a copy whose values match this one, without rebuilding its bitmap for every
        /// property it sets.
        /// </summary>
        public object Clone()
        {
            BackgroundImageStyle MyResult = new BackgroundImageStyle();
            // Suspending stops each setter below from rebuilding the clone's bitmap and changing
            // its ChangeId.
            MyResult.SuspendProperties = true;
            MyResult.Alpha = this.PAlpha;
            MyResult.FilterColor = this.PFilterColor;
            // Only the reference is assigned, so the clone and this instance share the same Image
            // object.
            MyResult.Image = this.PImage;
            MyResult.ImageAlign = this.PImageAlign;
            MyResult.ImageIndent = this.PImageIndent;
            MyResult.ImageList = this.PImageList;
            MyResult.ImageIndex = this.PImageIndex;
            MyResult.ImageKey = this.PImageKey;
            MyResult.ImageSize = this.PImageSize;
            MyResult.SizeMode = this.PSizeMode;
            MyResult.TransparentColor = this.PTransparentColor;
            MyResult.ImageEffect = this.PImageEffect;
            MyResult.MirrorSize = this.PMirrorSize;
            MyResult.FadeStart = this.PFadeStart;
            // The prepared bitmap is copied rather than rebuilt. If copying throws, the clone's
            // MyBitmap stays null, and Paint then draws nothing until a later rebuild.
            if ((this.MyBitmap != null))
            {
                try
                {
                    MyResult.MyBitmap = (Bitmap)this.MyBitmap.Clone();
                }
                catch
                {
                }
            }
            // Reading RealImageSize here may rebuild this instance's bitmap if its size is still
            // empty. The setter also gives the clone a new ChangeId.
            MyResult.RealImageSize = this.RealImageSize;
            // Parent is not copied, so refresh requests from the clone go nowhere until a Parent
            // is assigned.
            MyResult.SuspendProperties = false;
            return MyResult;
        }

        /// <summary>
        /// Releases only the prepared bitmap. Image and ImageList are not disposed here.
        /// </summary>
        public void Dispose()
        {
            if (this.MyBitmap != null)
            {
                this.MyBitmap.Dispose();
            }
        }
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when every setting still equals its field initializer. ChangeId and
                // the prepared bitmap are not compared.
                return !(this.PImage != null) && this.PAlpha == 24 && this.PImageAlign == ContentAlignment.BottomRight && this.PSizeMode == SizeMode.Normal && this.PImageSize == Size.Empty && this.PTransparentColor == Color.Empty && this.PFilterColor == Color.Empty && !(this.PImageList != null) && this.PImageIndex == -1 && this.PImageKey == string.Empty && this.PImageIndent == Point.Empty && this.PImageEffect == ImageEffect.None && this.PMirrorSize == 50 && this.PFadeStart == 50;
            }
        }
        internal Guid ChangeId
        {
            get
            {
                return this.PChangeId;
            }
        }
        /// <summary>
        /// Size of the prepared bitmap, including any mirror strip.
        /// </summary>
        internal Size RealImageSize
        {
            get
            {
                Size newRealImageSize;
                // Built lazily. If the settings cannot yield a bitmap, the size stays empty and
                // every later read calls RefreshBitmap again.
                if (Equals(this.PRealImageSize, Size.Empty))
                {
                    this.RefreshBitmap();
                }
                newRealImageSize = this.PRealImageSize;
                return newRealImageSize;
            }
            set
            {
                this.PRealImageSize = value;
                this.PChangeId = Guid.NewGuid();
            }
        }
        [DefaultValue(null)]
        [Description("Indicates the Image to be used to draw.")]
        public Image Image
        {
            get
            {
                return this.PImage;
            }
            // Each setter follows this pattern: store the value, then, unless suspended, mark a
            // change, rebuild the bitmap and repaint. Because the rebuild walks pixels for the
            // filter and effects, each assignment can be costly on large images.
            set
            {
                this.PImage = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }
        [Description("Indicates the Alpha value between 0 to 100 to be applied to the image while it is drawn.")]
        [DefaultValue(24)]
        public int Alpha
        {
            get
            {
                return this.PAlpha;
            }
            set
            {
                // The value is checked before it is stored, so an out-of-range value leaves the
                // previous alpha in place.
                if (value < 0 || value > 100)
                {
                    throw new System.ArgumentException("Value must be between 0 to 100.");
                };
                this.PAlpha = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }
        [Description("Indicates the Alignment of the Image in the drawing surface.")]
        [DefaultValue(System.Drawing.ContentAlignment.BottomRight)]
        public ContentAlignment ImageAlign
        {
            get
            {
                return this.PImageAlign;
            }
            set
            {
                this.PImageAlign = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }
        [Description("Indicates whether the Image should be streched to the drawing surface or drawn normally.")]
        [DefaultValue(SizeMode.Normal)]
        public SizeMode SizeMode
        {
            get
            {
                return this.PSizeMode;
            }
            set
            {
                this.PSizeMode = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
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
                return this.PImageSize;
            }
            set
            {
                this.PImageSize = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }
        /// <summary>
        /// Found by the designer through the ShouldSerialize naming convention, so an empty size is
        /// not written out.
        /// </summary>
        public bool ShouldSerializeImageSize()
        {
            return !(object.Equals(this.PImageSize, Size.Empty));
        }
        /// <summary>
        /// Goes through the property setter, so resetting also triggers a rebuild and repaint.
        /// </summary>
        public void ResetImageSize()
        {
            this.ImageSize = System.Drawing.Size.Empty;
        }
        [Description("Indicates the Color to be considered as Transparent area on non-tarnsparent Images.")]
        public Color TransparentColor
        {
            get
            {
                return this.PTransparentColor;
            }
            set
            {
                this.PTransparentColor = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }
        public bool ShouldSerializeTransparentColor()
        {
            return !(object.Equals(this.PTransparentColor, Color.Empty));
        }
        public void ResetTransparentColor()
        {
            this.TransparentColor = System.Drawing.Color.Empty;
        }
        [Description("Indicates the Color to be used to filter the Image.")]
        public Color FilterColor
        {
            get
            {
                return this.PFilterColor;
            }
            set
            {
                this.PFilterColor = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }
        public bool ShouldSerializeFilterColor()
        {
            return !(object.Equals(this.PFilterColor, Color.Empty));
        }
        public void ResetFilterColor()
        {
            this.FilterColor = System.Drawing.Color.Empty;
        }
        /// <summary>
        /// RefreshProperties.Repaint makes a property grid redraw the other properties, which lets
        /// the index and key editors reflect the new list.
        /// </summary>
        [DefaultValue(null)]
        [RefreshProperties(RefreshProperties.Repaint)]
        [Description("Indicates the ImageList to be used to pick the Image.")]
        public ImageList ImageList
        {
            get
            {
                return this.PImageList;
            }
            set
            {
                this.PImageList = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }
        [TypeConverter(typeof(System.Windows.Forms.ImageIndexConverter))]
        [Editor(typeof(ImageIndexUITypeEditor), typeof(UITypeEditor))]
        [DefaultValue(-1)]
        [Description("Indicates the Index of the Image to be picked up from the ImageList.")]
        public int ImageIndex
        {
            get
            {
                return this.PImageIndex;
            }
            set
            {
                // No range check happens here. RefreshBitmap treats an index past the end of the
                // list as having no image.
                this.PImageIndex = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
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
                return this.PImageIndent;
            }
            set
            {
                this.PImageIndent = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }
        public bool ShouldSerializeImageIndent()
        {
            return !(object.Equals(this.PImageIndent, Point.Empty));
        }
        public void ResetImageIndent()
        {
            this.ImageIndent = System.Drawing.Point.Empty;
        }
        [DefaultValue(ImageEffect.None)]
        [Description("Indicates the effect to be applied to the image.")]
        public ImageEffect ImageEffect
        {
            get
            {
                return this.PImageEffect;
            }
            set
            {
                this.PImageEffect = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }

        [Description("Indicates the size of the mirror effect as a percentage of the original image size.")]
        [DefaultValue(50)]
        public int MirrorSize
        {
            get
            {
                return this.PMirrorSize;
            }
            set
            {
                this.PMirrorSize = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }
        [Editor(typeof(ImageKeyUITypeEditor), typeof(UITypeEditor))]
        [DefaultValue("")]
        [Description("Indicates the Key of the Image to be picked up from the ImageList.")]
        [TypeConverter(typeof(System.Windows.Forms.ImageKeyConverter))]
        public string ImageKey
        {
            get
            {
                return this.PImageKey;
            }
            set
            {
                // No key check happens here. RefreshBitmap treats a key missing from the list as
                // having no image.
                this.PImageKey = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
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
                return this.PFadeStart;
            }
            set
            {
                this.PFadeStart = value;
                if (!(this.SuspendProperties))
                {
                    this.PChangeId = Guid.NewGuid();
                    this.RefreshBitmap();
                    this.DoRefresh();
                }
            }
        }

        #region  Painting

        /// <summary>
        /// Reading RealImageSize can trigger a rebuild, so this check may build the bitmap as a
        /// side effect.
        /// </summary>
        internal bool IsEmpty()
        {
            return object.Equals(this.RealImageSize, Size.Empty);
        }
        /// <summary>
        /// Draws MyBitmap into MyRectangle according to SizeMode. Only the Normal mode honors the
        /// indent, the alignment, right-to-left layout and the clip test.
        /// </summary>
        internal void Paint(Graphics MyGraphics, Rectangle MyRectangle, RightToLeft MyRightToLeft, Rectangle ClipRectangle)
        {
            int PaintX = 0;
            int PaintY = 0;
            bool ImageExists = false;
            // A source exists when Image is set, or when a list is set together with an index
            // above -1 or a non-empty key.
            if (object.ReferenceEquals(this.PImage, null) == false)
            {
                ImageExists = true;
            }
            else if (!(this.PImageList == null) && (this.PImageIndex > -1 || !(this.PImageKey == string.Empty)))
            {
                ImageExists = true;
            };
            if (!(ImageExists))
            {
                return;
            };

            // A size with exactly one zero dimension draws nothing, which matches how
            // RefreshBitmap refuses to build in that case.
            if (this.PImageSize.Height == 0 & this.PImageSize.Width != 0)
            {
                return;
            }
            else if (this.PImageSize.Height != 0 & this.PImageSize.Width == 0)
            {
                return;
            };

            // MyBitmap can still be null, for example when no rebuild has happened yet.
            if (this.MyBitmap == null)
            {
                return;
            };

            // Stretch scales the whole prepared bitmap, mirror strip included, to fill the
            // rectangle.
            if (this.PSizeMode == SizeMode.Stretch)
            {
                MyGraphics.DrawImage(this.MyBitmap, MyRectangle, 0, 0, this.MyBitmap.Width, this.MyBitmap.Height, GraphicsUnit.Pixel);
                return;
            }
            else if (this.PSizeMode == SizeMode.Tile)
            {
                // A texture brush lays its tiles from the graphics origin rather than from the
                // rectangle's corner, so the tile pattern stays fixed while the rectangle moves.
                TextureBrush MyBrush = new TextureBrush(this.MyBitmap, WrapMode.Tile);
                MyGraphics.FillRectangle(MyBrush, MyRectangle);
                MyBrush.Dispose();
                return;
            };

            // Negative inflation shrinks each side. For example, rectangle 0,0,200,100 with indent
            // (10,5) becomes 10,5,180,90.
            if ((this.PImageIndent.IsEmpty == false))
            {
                MyRectangle.Inflate(-this.PImageIndent.X, -this.PImageIndent.Y);
            }
            ContentAlignment RealImageAlign = this.PImageAlign;
            // Under right-to-left layout, left and right alignments swap; centered alignments stay
            // as they are.
            if (MyRightToLeft == RightToLeft.Yes)
            {
                RealImageAlign = this.RtlContentAlignment(this.PImageAlign);
            };
            // Works out the top-left corner from the aligned edges. For example, BottomRight in
            // 10,5,180,90 with a 40x30 bitmap gives X = 190 - 40 = 150 and Y = 95 - 30 = 65.
            // Centered cases use integer halving of the leftover space.
            switch (RealImageAlign)
            {
                case ContentAlignment.BottomCenter:
                    {
                        PaintY = MyRectangle.Bottom - this.MyBitmap.Height;
                        PaintX = (MyRectangle.Width - this.MyBitmap.Width) / 2 + MyRectangle.Left;
                        break;
                    }

                case ContentAlignment.BottomLeft:
                    {
                        PaintY = MyRectangle.Bottom - this.MyBitmap.Height;
                        PaintX = MyRectangle.Left;
                        break;
                    }

                case ContentAlignment.BottomRight:
                    {
                        PaintY = MyRectangle.Bottom - this.MyBitmap.Height;
                        PaintX = MyRectangle.Right - this.MyBitmap.Width;
                        break;
                    }

                case ContentAlignment.MiddleCenter:
                    {
                        PaintY = (MyRectangle.Height - this.MyBitmap.Height) / 2 + MyRectangle.Top;
                        PaintX = (MyRectangle.Width - this.MyBitmap.Width) / 2 + MyRectangle.Left;
                        break;
                    }

                case ContentAlignment.MiddleLeft:
                    {
                        PaintY = (MyRectangle.Height - this.MyBitmap.Height) / 2 + MyRectangle.Top;
                        PaintX = MyRectangle.Left;
                        break;
                    }

                case ContentAlignment.MiddleRight:
                    {
                        PaintY = (MyRectangle.Height - this.MyBitmap.Height) / 2 + MyRectangle.Top;
                        PaintX = MyRectangle.Right - this.MyBitmap.Width;
                        break;
                    }

                case ContentAlignment.TopCenter:
                    {
                        PaintY = MyRectangle.Top;
                        PaintX = (MyRectangle.Width - this.MyBitmap.Width) / 2 + MyRectangle.Left;
                        break;
                    }

                case ContentAlignment.TopLeft:
                    {
                        PaintY = MyRectangle.Top;
                        PaintX = MyRectangle.Left;
                        break;
                    }

                case ContentAlignment.TopRight:
                    {
                        PaintY = MyRectangle.Top;
                        PaintX = MyRectangle.Right - this.MyBitmap.Width;
                        break;
                    }
            };

            // Skips drawing when the bitmap's area does not touch the region being repainted.
            if ((ClipRectangle.IntersectsWith(new Rectangle(PaintX, PaintY, this.MyBitmap.Width, this.MyBitmap.Height))))
            {
                MyGraphics.DrawImageUnscaled(this.MyBitmap, PaintX, PaintY);
            }

        }
        /// <summary>
        /// Rebuilds MyBitmap from the current settings and records its size in RealImageSize. When
        /// the settings cannot yield a bitmap, it sets RealImageSize to empty and returns, leaving
        /// MyBitmap as it was.
        /// </summary>
        internal void RefreshBitmap()
        {
            // In this method, ImageExists set to true marks that no bitmap can be built; false
            // means building can go ahead.
            bool ImageExists = false;
            if (object.ReferenceEquals(this.PImage, null) == true)
            {
                ImageExists = true;
            };
            // With no Image, a list with an index above -1 or a non-empty key clears the marker. A
            // list without either, or no list at all, keeps it set.
            if (ImageExists == true)
            {
                if (this.PImageList != null)
                {
                    if (this.PImageIndex > -1 || this.PImageKey != string.Empty)
                    {
                        ImageExists = false;
                    }
                }
            };

            // An index at or past the list's count, or a key the list does not contain, marks the
            // settings as unbuildable.
            if (ImageExists == false && this.PImageList != null)
            {
                if (this.PImageIndex > -1 && this.PImageList.Images.Count <= this.PImageIndex)
                {
                    ImageExists = true;
                }
                else if (this.PImageKey != string.Empty && this.PImageList.Images.Keys.Contains(this.PImageKey) == false)
                {
                    ImageExists = true;
                }
            };

            // As in Paint, a size with exactly one zero dimension cannot be built.
            if ((ImageExists == false))
            {
                if (this.PImageSize.Height == 0 & this.PImageSize.Width != 0)
                {
                    ImageExists = true;
                }
                else if (this.PImageSize.Height != 0 & this.PImageSize.Width == 0)
                {
                    ImageExists = true;
                }
            };

            if (ImageExists == true)
            {
                this.RealImageSize = Size.Empty;
                return;
            };

            // For example, the default alpha of 24 gives 0.24, so a fully opaque pixel ends with
            // alpha of about 61 out of 255.
            float ImageAlpha = (float)this.PAlpha / 100;
            // Identity matrix apart from the alpha row, so only each pixel's alpha is scaled and
            // its color channels pass through unchanged.
            ColorMatrix MyColorMatrix = new ColorMatrix(new float[][]
			{
                new float[]{1f, 0, 0, 0, 0},
                new float[]{0, 1F, 0, 0, 0},
                new float[]{0, 0, 1f, 0, 0},
                new float[]{0, 0, 0, ImageAlpha, 0},
                new float[]{0, 0, 0, 0, 1f}
            });

            ImageAttributes MyImageAttributes = new ImageAttributes();
            MyImageAttributes.SetColorMatrix(MyColorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            Size PaintSize = Size.Empty;
            // An empty ImageSize means the source's own size. Otherwise the source is scaled to
            // ImageSize when drawn.
            if (Equals(this.PImageSize, Size.Empty))
            {
                if (!(this.PImage == null))
                {
                    PaintSize = this.PImage.Size;
                }
                else if (this.PImageIndex > -1)
                {
                    PaintSize = this.PImageList.Images[PImageIndex].Size;
                }
                else
                {
                    PaintSize = this.PImageList.Images[PImageKey].Size;
                }
            }
            else
            {
                PaintSize = this.PImageSize;
            }
            // The old bitmap is released before its replacement is created, so each rebuild holds
            // at most one prepared bitmap.
            if ((this.MyBitmap != null))
            {
                this.MyBitmap.Dispose();
            }
            this.MyBitmap = new Bitmap(PaintSize.Width, PaintSize.Height);
            Bitmap DummyBitmap = null;
            // Works on a copy, so the transparency, filter and fade edits below never alter the
            // caller's Image or the list's images.
            if (object.ReferenceEquals(this.PImage, null) == false)
            {
                DummyBitmap = new Bitmap(this.PImage);
            }
            else if (this.PImageIndex > -1)
            {
                DummyBitmap = (Bitmap)this.PImageList.Images[this.PImageIndex].Clone();
            }
            else
            {
                DummyBitmap = (Bitmap)this.PImageList.Images[this.PImageKey].Clone();
            };

            // Transparency is applied before the filter. The filter skips fully transparent
            // pixels, so keyed-out areas stay clear.
            if (!(Equals(this.PTransparentColor, Color.Empty)))
            {
                DummyBitmap.MakeTransparent(this.PTransparentColor);
            }
            if (!(Equals(this.PFilterColor, Color.Empty)))
            {
                ApplyFilterColor(DummyBitmap, this.PFilterColor, 127);
            };

            Graphics MyGraphics = Graphics.FromImage(this.MyBitmap);
            // Fade draws later, after it has faded the working copy. Every other effect draws the
            // scaled, alpha-adjusted image here first.
            if (this.PImageEffect != ImageEffect.Fade)
            {
                if (object.ReferenceEquals(this.PImage, null) == false)
                {
                    MyGraphics.DrawImage(DummyBitmap, new Rectangle(0, 0, PaintSize.Width, PaintSize.Height), 0, 0, this.PImage.Width, this.PImage.Height, GraphicsUnit.Pixel, MyImageAttributes);
                }
                else if (this.PImageIndex > -1)
                {
                    MyGraphics.DrawImage(DummyBitmap, new Rectangle(0, 0, PaintSize.Width, PaintSize.Height), 0, 0, this.PImageList.Images[this.PImageIndex].Width, this.PImageList.Images[PImageIndex].Height, GraphicsUnit.Pixel, MyImageAttributes);
                }
                else
                {
                    MyGraphics.DrawImage(DummyBitmap, new Rectangle(0, 0, PaintSize.Width, PaintSize.Height), 0, 0, this.PImageList.Images[this.PImageKey].Width, this.PImageList.Images[this.PImageKey].Height, GraphicsUnit.Pixel, MyImageAttributes);
                };
            }

            switch (this.PImageEffect)
            {
                case ImageEffect.Mirror:
                    {
                        // For example, a height of 80 with MirrorSize 50 gives 80 / 2 = 40 rows of
                        // reflection. MirrorSize 0 divides by an infinite double and gives 0 rows.
                        int MirrorHeight = Convert.ToInt32(Convert.ToDouble(PaintSize.Height) / (100d / this.PMirrorSize));
                        Bitmap MirrorBitmap = (Bitmap)this.MyBitmap.Clone();
                        // Rotate180FlipX amounts to a vertical flip, so the bottom row of the
                        // image becomes the top row of the reflection.
                        MirrorBitmap.RotateFlip(RotateFlipType.Rotate180FlipX);
                        // The reflection starts at half the configured opacity and loses an equal
                        // share on each row. For example, alpha 24 and 40 rows start at 0.12 and
                        // drop by 0.003 per row. These factors multiply alpha already scaled by
                        // the color matrix.
                        float MirrorAlpha = Convert.ToSingle(this.PAlpha) / 2 / 100;
                        float MirrorAlphaFinal = MirrorAlpha / Convert.ToSingle(MirrorHeight);
                        // Only the first MirrorHeight rows are faded. Those are the only rows that
                        // fit in the final bitmap below the image.
                        for (int Y = 0; Y <= MirrorHeight - 1; Y++)
                        {
                            for (int X = 0; X <= MirrorBitmap.Width - 1; X++)
                            {
                                Color MyColor = MirrorBitmap.GetPixel(X, Y);
                                MyColor = Color.FromArgb(Convert.ToByte(Convert.ToSingle(MyColor.A) * MirrorAlpha), MyColor);
                                MirrorBitmap.SetPixel(X, Y, MyColor);
                            }
                            MirrorAlpha = MirrorAlpha - MirrorAlphaFinal;
                            if (MirrorAlpha < 0)
                            {
                                MirrorAlpha = 0;
                            }
                        }
                        // The final bitmap stacks the image above the reflection strip, so
                        // RealImageSize later includes the extra MirrorHeight rows.
                        Bitmap FinalBitmap = new Bitmap(PaintSize.Width, PaintSize.Height + MirrorHeight);
                        Graphics FinalGraphics = Graphics.FromImage(FinalBitmap);
                        FinalGraphics.DrawImageUnscaled(this.MyBitmap, 0, 0);
                        FinalGraphics.DrawImageUnscaled(MirrorBitmap, 0, PaintSize.Height, PaintSize.Width, MirrorHeight);
                        FinalGraphics.Dispose();
                        MirrorBitmap.Dispose();
                        this.MyBitmap.Dispose();
                        // The combined bitmap replaces the prepared one and is disposed on the
                        // next rebuild or on Dispose.
                        this.MyBitmap = FinalBitmap;
                        break;
                    }

                case ImageEffect.Fade:
                    {
                        // Measured on the unscaled source copy. For example, a source 100 high
                        // with FadeStart 50 leaves rows 0 to 49 untouched and fades rows 50 to 99.
                        int FadeHeight = Convert.ToInt32(Convert.ToDouble(DummyBitmap.Height) / (100d / this.PFadeStart));
                        float FadeAlpha = 1;
                        // Alpha steps from 1 toward 0 across the faded rows. With 50 rows the step
                        // is 0.02, so the last row keeps 2 percent of its alpha.
                        float FadeAlphaFinal = FadeAlpha / Convert.ToSingle(DummyBitmap.Height - FadeHeight);
                        for (int Y = FadeHeight; Y <= DummyBitmap.Height - 1; Y++)
                        {
                            for (int X = 0; X <= DummyBitmap.Width - 1; X++)
                            {
                                Color MyColor = DummyBitmap.GetPixel(X, Y);
                                MyColor = Color.FromArgb(Convert.ToByte(Convert.ToSingle(MyColor.A) * FadeAlpha), MyColor);
                                DummyBitmap.SetPixel(X, Y, MyColor);
                            }
                            FadeAlpha = FadeAlpha - FadeAlphaFinal;
                            if (FadeAlpha < 0)
                            {
                                FadeAlpha = 0;
                            }
                        }
                        // Draws the faded copy scaled to PaintSize with the same alpha matrix the
                        // other effects use.
                        if (!(this.PImage == null))
                        {
                            MyGraphics.DrawImage(DummyBitmap, new Rectangle(0, 0, PaintSize.Width, PaintSize.Height), 0, 0, this.PImage.Width, this.PImage.Height, GraphicsUnit.Pixel, MyImageAttributes);
                        }
                        else if (this.PImageIndex > -1)
                        {
                            MyGraphics.DrawImage(DummyBitmap, new Rectangle(0, 0, PaintSize.Width, PaintSize.Height), 0, 0, this.PImageList.Images[this.PImageIndex].Width, this.PImageList.Images[PImageIndex].Height, GraphicsUnit.Pixel, MyImageAttributes);
                        }
                        else
                        {
                            MyGraphics.DrawImage(DummyBitmap, new Rectangle(0, 0, PaintSize.Width, PaintSize.Height), 0, 0, this.PImageList.Images[this.PImageKey].Width, this.PImageList.Images[this.PImageKey].Height, GraphicsUnit.Pixel, MyImageAttributes);
                        }

                        break;
                    }

                case ImageEffect.None:
                default:
                    {
                        break;
                    }
            }

            // Goes through the setter, so a successful rebuild also produces a new ChangeId.
            RealImageSize = this.MyBitmap.Size;
            MyGraphics.Dispose();
            DummyBitmap.Dispose();
            MyImageAttributes.Dispose();
        }
        /// <summary>
        /// Recolors each visible pixel in place. Pixels darker than the threshold FilterInt32 blend
        /// from black toward the filter color; brighter pixels blend from the filter color toward
        /// white. Each pixel keeps its alpha.
        /// </summary>
        private void ApplyFilterColor(Bitmap MyBitmapRef, Color MyFilterColor, int FilterInt32)
        {
            for (int Y = 0; Y <= MyBitmapRef.Height - 1; Y++)
            {
                for (int X = 0; X <= MyBitmapRef.Width - 1; X++)
                {
                    Color MyPixel = MyBitmapRef.GetPixel(X, Y);
                    if ((MyPixel.A == 0))
                    {
                        continue;
                    };
                    Color MyPixelResultColor = Color.Transparent;
                    // Brightness is the cube root of R*G*B, truncated to an int. For example,
                    // (200,100,50) gives a product of 1,000,000, about 100. A pixel with any zero
                    // channel gets brightness 0 and turns black. The largest product, 255 cubed,
                    // fits in an int.
                    int MyPixelIntensity = (int)Math.Pow(MyPixel.R * MyPixel.G * MyPixel.B, 1 / 3D);
                    if (MyPixelIntensity > FilterInt32)
                    {
                        // Maps brightness above the threshold onto 0 to 1. With threshold 127,
                        // pure white (255) gives 1 and stays white.
                        float MyFloat = (float)(MyPixelIntensity - FilterInt32) / (255 - FilterInt32);
                        MyPixelResultColor = CalculateFilterColor(MyPixel.A, Color.White, MyFilterColor, MyFloat);
                    }
                    else
                    {
                        // Maps brightness up to the threshold onto 0 to 1. For example, about 100
                        // with threshold 127 gives roughly 0.78 of the filter color mixed with
                        // black.
                        float MyFloat = (float)MyPixelIntensity / FilterInt32;
                        MyPixelResultColor = CalculateFilterColor(MyPixel.A, MyFilterColor, Color.Black, MyFloat);
                    }
                    MyBitmapRef.SetPixel(X, Y, MyPixelResultColor);
                }
            }
        }
        /// <summary>
        /// Linear blend: MyFloat weights the first color and 1 - MyFloat weights the second. With
        /// MyFloat between 0 and 1, each channel stays within 0 to 255.
        /// </summary>
        private Color CalculateFilterColor(int MyPixelAlpha, Color MyFirstColor, Color MySecondColor, float MyFloat)
        {
            int Red = (int)(MyFirstColor.R * MyFloat + MySecondColor.R * (1 - MyFloat));
            int Green = (int)(MyFirstColor.G * MyFloat + MySecondColor.G * (1 - MyFloat));
            int Blue = (int)(MyFirstColor.B * MyFloat + MySecondColor.B * (1 - MyFloat));
            return Color.FromArgb(MyPixelAlpha, Red, Green, Blue);
        }
        /// <summary>
        /// Mirrors only the horizontal part of an alignment. Centered values fall through the
        /// switch and are returned unchanged.
        /// </summary>
        private ContentAlignment RtlContentAlignment(ContentAlignment MyContentAlignment)
        {
            switch (MyContentAlignment)
            {
                case ContentAlignment.BottomLeft:
                    {
                        return ContentAlignment.BottomRight;
                    }

                case ContentAlignment.BottomRight:
                    {
                        return ContentAlignment.BottomLeft;
                    }

                case ContentAlignment.MiddleLeft:
                    {
                        return ContentAlignment.MiddleRight;
                    }

                case ContentAlignment.MiddleRight:
                    {
                        return ContentAlignment.MiddleLeft;
                    }

                case ContentAlignment.TopLeft:
                    {
                        return ContentAlignment.TopRight;
                    }

                case ContentAlignment.TopRight:
                    {
                        return ContentAlignment.TopLeft;
                    }
            };

            return MyContentAlignment;
        }

        #endregion

    }

}
