// Stands in for Dynamsoft's DynamicDotNetTWAIN control (a commercial TWAIN scanning control that no registry
// serves; a scanner is a device and is not rebuilt). It offers one source that, on AcquireImage, puts a blank
// Letter page into its image buffer and raises the transfer events as a scanner would. The buffer's pages are
// rotated, flipped, removed and saved for real (BMP/JPEG/PNG by System.Drawing, multi-page TIFF by LibTiff.Net,
// PDF by PdfPig), and the control paints its current page.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BitMiracle.LibTiff.Classic;
using UglyToad.PdfPig.Core;
using UglyToad.PdfPig.Writer;

namespace Dynamsoft.DotNet.TWAIN
{
    public class DynamicDotNetTwain : Control
    {
        const string SourceName = "Blank Page Scanner";
        readonly List<Bitmap> _images = new List<Bitmap>();

        public DynamicDotNetTwain() { DoubleBuffered = true; }

        public event Action OnPreTransfer;
        public event Action OnPostTransfer;
        public event Action OnPostAllTransfers;

        public short BitDepth { get; set; } = 24;
        public bool HookMessage { get; set; }
        public bool IfAppendImage { get; set; } = true;
        public bool IfAutoFeed { get; set; }
        public bool IfDisableSourceAfterAcquire { get; set; }
        public bool IfDuplexEnabled { get; set; }
        public bool IfFeederEnabled { get; set; }
        public bool IfShowIndicator { get; set; }
        public bool IfShowUI { get; set; }
        public short JPEGQuality { get; set; } = 80;
        public short MaxImagesInBuffer { get; set; } = short.MaxValue;
        public uint PDFMarginBottom { get; set; }
        public uint PDFMarginLeft { get; set; }
        public uint PDFMarginRight { get; set; }
        public uint PDFMarginTop { get; set; }
        public float Resolution { get; set; } = 100;
        public short XferCount { get; set; } = -1;

        public short CurrentImageIndexInBuffer { get; private set; } = -1;
        /// <summary>0: the source cannot scan both sides.</summary>
        public short Duplex => 0;
        public short HowManyImagesInBuffer => (short)_images.Count;
        public short SourceCount => 1;

        public string SourceNameItems(short index) => index == 0 ? SourceName : "";

        public bool SelectSource() => true;
        public bool SelectSourceByIndex(short index) => index == 0;
        public bool OpenSource() => true;
        public bool CloseSource() => true;
        public bool CloseSourceManager() => true;
        /// <summary>Transfers end within AcquireImage, so none is ever pending.</summary>
        public bool CancelAllPendingTransfers() => true;

        /// <summary>Scans one blank page (8.5 x 11 inches at 100 dpi) into the buffer; the events come before it returns.</summary>
        public bool AcquireImage()
        {
            OnPreTransfer?.Invoke();
            var page = new Bitmap(850, 1100);     // 32 bits a pixel: libgdiplus fails to rotate 24-bit images
            page.SetResolution(100, 100);
            using (var g = Graphics.FromImage(page))
                g.Clear(Color.White);
            AddImage(page);
            OnPostTransfer?.Invoke();
            OnPostAllTransfers?.Invoke();
            return true;
        }

        /// <summary>Appends, or with IfAppendImage off inserts before the current image; the oldest goes when the buffer is full.</summary>
        void AddImage(Bitmap image)
        {
            if (_images.Count >= MaxImagesInBuffer)
                RemoveImage(0);
            int at = IfAppendImage || CurrentImageIndexInBuffer < 0 ? _images.Count : CurrentImageIndexInBuffer;
            _images.Insert(at, image);
            CurrentImageIndexInBuffer = (short)at;
            Invalidate();
        }

        Bitmap At(short index) => index >= 0 && index < _images.Count ? _images[index] : null;

        public bool RemoveImage(short index)
        {
            Bitmap image = At(index);
            if (image == null) return false;
            _images.RemoveAt(index);
            image.Dispose();
            CurrentImageIndexInBuffer = (short)Math.Min(CurrentImageIndexInBuffer, _images.Count - 1);
            Invalidate();
            return true;
        }

        public bool RemoveAllImages()
        {
            _images.ForEach(i => i.Dispose());
            _images.Clear();
            CurrentImageIndexInBuffer = -1;
            Invalidate();
            return true;
        }

        public bool RotateLeft(short index) => Turn(index, RotateFlipType.Rotate270FlipNone);
        public bool RotateRight(short index) => Turn(index, RotateFlipType.Rotate90FlipNone);
        /// <summary>Turns the image upside down (a vertical flip).</summary>
        public bool Flip(short index) => Turn(index, RotateFlipType.RotateNoneFlipY);

        bool Turn(short index, RotateFlipType how)
        {
            Bitmap image = At(index);
            if (image == null) return false;
            image.RotateFlip(how);
            Invalidate();
            return true;
        }

        /// <summary>Puts the image on the clipboard as a bitmap and as PNG data (Mono's clipboard carries only the latter).</summary>
        public bool CopyToClipboard(short index)
        {
            Bitmap image = At(index);
            if (image == null) return false;
            var data = new DataObject();
            data.SetImage(image);
            var png = new MemoryStream();
            image.Save(png, ImageFormat.Png);
            data.SetData("PNG", false, png);
            Clipboard.SetDataObject(data, true);
            return true;
        }

        public bool LoadDibFromClipboard()
        {
            Image image = Clipboard.GetImage();
            if (image == null && Clipboard.GetData("PNG") is MemoryStream png)
                image = Image.FromStream(png);
            if (image == null) return false;
            AddImage(new Bitmap(image));
            image.Dispose();
            return true;
        }

        public bool SaveAsBMP(string fileName, short index) => Save(fileName, index, ImageFormat.Bmp, null);
        public bool SaveAsPNG(string fileName, short index) => Save(fileName, index, ImageFormat.Png, null);

        public bool SaveAsJPEG(string fileName, short index)
        {
            var quality = new EncoderParameters(1);
            quality.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)JPEGQuality);
            return Save(fileName, index, ImageFormat.Jpeg, quality);
        }

        bool Save(string fileName, short index, ImageFormat format, EncoderParameters parameters)
        {
            Bitmap image = At(index);
            if (image == null) return false;
            if (parameters == null)
                image.Save(fileName, format);
            else
                image.Save(fileName, ImageCodecInfo.GetImageEncoders().First(c => c.FormatID == format.Guid), parameters);
            return true;
        }

        /// <summary>Every page of the buffer as one RGB page of a TIFF file.</summary>
        public bool SaveAllAsMultiPageTIFF(string fileName)
        {
            if (_images.Count == 0) return false;
            using (Tiff tiff = Tiff.Open(fileName, "w"))
            {
                for (int page = 0; page < _images.Count; page++)
                {
                    Bitmap image = _images[page];
                    tiff.SetField(TiffTag.IMAGEWIDTH, image.Width);
                    tiff.SetField(TiffTag.IMAGELENGTH, image.Height);
                    tiff.SetField(TiffTag.SAMPLESPERPIXEL, 3);
                    tiff.SetField(TiffTag.BITSPERSAMPLE, 8);
                    tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.RGB);
                    tiff.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG);
                    tiff.SetField(TiffTag.COMPRESSION, Compression.LZW);
                    tiff.SetField(TiffTag.ROWSPERSTRIP, image.Height);
                    tiff.SetField(TiffTag.XRESOLUTION, image.HorizontalResolution);
                    tiff.SetField(TiffTag.YRESOLUTION, image.VerticalResolution);
                    tiff.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH);
                    tiff.SetField(TiffTag.SUBFILETYPE, FileType.PAGE);
                    tiff.SetField(TiffTag.PAGENUMBER, page, _images.Count);
                    BitmapData bits = image.LockBits(new Rectangle(0, 0, image.Width, image.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
                    var row = new byte[image.Width * 3];
                    for (int y = 0; y < image.Height; y++)
                    {
                        System.Runtime.InteropServices.Marshal.Copy(bits.Scan0 + y * bits.Stride, row, 0, row.Length);
                        for (int x = 0; x < row.Length; x += 3)
                            (row[x], row[x + 2]) = (row[x + 2], row[x]);    // BGR to RGB
                        tiff.WriteScanline(row, y);
                    }
                    image.UnlockBits(bits);
                    tiff.WriteDirectory();
                }
            }
            return true;
        }

        /// <summary>Every page of the buffer as one PDF page of its own size (at its resolution), within the PDF margins.</summary>
        public bool SaveAllAsPDF(string fileName)
        {
            if (_images.Count == 0) return false;
            var pdf = new PdfDocumentBuilder();
            foreach (Bitmap image in _images)
            {
                double width = image.Width * 72.0 / image.HorizontalResolution, height = image.Height * 72.0 / image.VerticalResolution;
                PdfPageBuilder page = pdf.AddPage(width + PDFMarginLeft + PDFMarginRight, height + PDFMarginTop + PDFMarginBottom);
                using (var png = new MemoryStream())
                {
                    image.Save(png, ImageFormat.Png);
                    page.AddPng(png.ToArray(), new PdfRectangle(PDFMarginLeft, PDFMarginBottom, PDFMarginLeft + width, PDFMarginBottom + height));
                }
            }
            File.WriteAllBytes(fileName, pdf.Build());
            return true;
        }

        /// <summary>Shows the current page scaled to fit.</summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Bitmap image = At(CurrentImageIndexInBuffer);
            if (image == null) return;
            float scale = Math.Min((float)ClientSize.Width / image.Width, (float)ClientSize.Height / image.Height);
            e.Graphics.DrawImage(image, (ClientSize.Width - image.Width * scale) / 2, (ClientSize.Height - image.Height * scale) / 2,
                image.Width * scale, image.Height * scale);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) RemoveAllImages();
            base.Dispose(disposing);
        }
    }
}
