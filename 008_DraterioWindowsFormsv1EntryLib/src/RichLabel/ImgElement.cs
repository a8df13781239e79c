/*
 * Lays out and paints an inline image inside the rich label. The picture comes from a file, an
 * entry-assembly manifest resource, or an index into the host's small or large ImageList.
 * Initialize reads the source from the element's XML attributes. The file and resource setters
 * load and own an Image, which is disposed when replaced or when the element is disposed.
 * CalculateLayout and OnSizeChanged size the element from the source that is set plus padding, and
 * OnInternalPaint draws each source that is set at the top-left of the client rectangle.
 */
using System;
using System.Drawing;
using System.Xml;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
    /// <summary>
    /// Usado para cerar un elemento de Imagen
    /// </summary>
    internal class ImgElement : BaseElement
    {
        #region Declarations
        /// <summary>
        /// Holds the image loaded from a file or resource; this element owns it and disposes it.
        /// </summary>
        private Image PImage;
        private string PResourceName;
        /// <summary>
        /// -1 means no image-list index; every use below tests for an index above -1.
        /// </summary>
        private int PLargeImageIndex = -1;
        private int PSmallImageIndex = -1;
        private string PImageFile = String.Empty;
        #endregion

        #region CTOR
        /// <summary>
        /// Initialize an instance of <see cref="ImgElement"/>
        /// </summary>
        public ImgElement() : base()
        {
            this.SizingMode = SizingMode.Fixed;
            this.BaseLineAdjust = true;
        }
        #endregion

        #region BindingMethods
        /// <summary>
        /// Overrides the Initialize method
        /// </summary>
        /// <param name="node">Xml node</param>
        public override void Initialize(XmlNode node)
        {
            base.Initialize(node);
            // Only the first recognized source attribute in document order is applied, because
            // PropertyFound turns later ones into no-ops. An element with filename followed by
            // resource loads only the file.
            if (node.Attributes.Count > 0)
            {
                bool PropertyFound = false;
                foreach (XmlAttribute Attribute in node.Attributes)
                {
                    switch (Attribute.Name.ToLower())
                    {
                        case "largeimageindex":
                            if (!PropertyFound)
                            {
                                // int.Parse throws FormatException on non-numeric text, which
                                // propagates out of Initialize.
                                this.PLargeImageIndex = int.Parse(Attribute.Value);
                                PropertyFound = true;
                            }
                            break;
                        case "smallimageindex":
                            if (!PropertyFound)
                            {
                                this.PSmallImageIndex = int.Parse(Attribute.Value);
                                PropertyFound = true;
                            }
                            break;
                        case "filename":
                            if (!PropertyFound)
                            {
                                // Goes through the property so the file is loaded at once and a
                                // load failure throws here.
                                this.ImageFile = Attribute.Value;
                                PropertyFound = true;
                            }
                            break;
                        case "resource":
                            if (!PropertyFound)
                            {
                                this.ResourceName = Attribute.Value;
                                PropertyFound = true;
                            }
                            break;
                        default:
                            break;
                    }
                }
            }
        }
        #endregion

        #region Properties
        /// <summary>
        /// Obtiene/Establece el Indice en el ImageList Grande
        /// </summary>
        public int LargeImageIndex
        {
            get
            {
                return this.PLargeImageIndex;
            }
            set
            {
                this.PLargeImageIndex = value;
            }
        }

        /// <summary>
        /// Obtiene/Establece el Indice en el ImageList Pequeño
        /// </summary>
        public int SmallImageIndex
        {
            get
            {
                return this.PSmallImageIndex;
            }
            set
            {
                this.PSmallImageIndex = value;
            }
        }

        /// <summary>
        /// Obtiene/Establece el Nombre del archivo de la imagen
        /// </summary>
        public string ImageFile
        {
            get
            {
                return this.PImageFile;
            }
            set
            {
                // Loading happens only when the name changes. The new image is read before the old
                // one is disposed, so a failed load throws and keeps the previous image and file
                // name.
                if (PImageFile != value)
                {
                    try
                    {
                        Image image = Image.FromFile(value);
                        if (this.PImage != null)
                        {
                            this.PImage.Dispose();
                        }
                        this.PImage = image;
                        this.PImageFile = value;
                    }
                    catch (Exception e) //No se pudo cargar la imagen
                    {
                        throw e;
                    }
                }
            }
        }

        /// <summary>
        /// Obtiene/Establece el Nombre de la imagen de resource
        /// </summary>
        public string ResourceName
        {
            get
            {
                return this.PResourceName;
            }
            set
            {
                if (this.PResourceName != value)
                {
                    try
                    {
                        // Reads the named manifest resource from the entry assembly. A name not
                        // found there yields a null stream, and Image.FromStream then throws,
                        // leaving the previous image in place.
                        Image image = Image.FromStream(System.Reflection.Assembly.GetEntryAssembly().GetManifestResourceStream(value));
                        if (this.PImage != null)
                        {
                            this.PImage.Dispose();
                        }
                        this.PImage = image;
                        this.PResourceName = value;
                    }
                    catch (Exception ex) //No se pudo cargar la imagen
                    {
                        throw ex;
                    }
                }
            }
        }
        #endregion

        #region Methods

        /// <summary>
        /// Disposes the owned image only on explicit disposal, then defers to the base.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.PImage != null)
            {
                this.PImage.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Overrides the onSizeChanged
        /// </summary>
        public override void OnSizeChanged()
        {
            // Later checks override earlier ones. MaximumWidth therefore comes from the large list
            // when its index is set, else the small list, else the loaded image, and padding is
            // added once at the end. A large list 32 wide with left and right padding of 2 gives
            // 36. List widths use the list's ImageSize, not the indexed image.
            InnerRichLabel control = (InnerRichLabel)this.HostControl;
            if (this.PImage != null)
            {
                this.MaximumWidth = this.PImage.Width;
            }
            if (this.PSmallImageIndex > -1 && control.SmallImageList != null)
            {
                this.MaximumWidth = control.SmallImageList.ImageSize.Width;
            }
            if (this.PLargeImageIndex > -1 && control.LargeImageList != null)
            {
                this.MaximumWidth = control.LargeImageList.ImageSize.Width;
            }
            this.MaximumWidth += this.Padding.Left + this.Padding.Right;
        }

        /// <summary>
        /// An override of OnInternalPaint
        /// </summary>
        /// <param name="g">The graphics to paint on</param>
        protected override void OnInternalPaint(Graphics g)
        {
            // The cast yields null when HostControl is null, and then nothing is drawn.
            InnerRichLabel control = (InnerRichLabel)this.HostControl;

            Image innerImage = null;
            Rectangle rec = this.ClientRectangle;

            if (control != null)
            {
                if (this.PImage != null)
                {
                    g.DrawImage(this.PImage, rec.Left, rec.Top , this.PImage.Width, this.PImage.Height);
                }

                // Image-list images are drawn at the same top-left point, so several sources
                // overlap. An index past the list's end throws inside the try, and that image is
                // skipped.
                if (this.PSmallImageIndex > -1 && control.SmallImageList != null)
                {
                    try
                    {
                        innerImage = control.SmallImageList.Images[this.PSmallImageIndex];
                        g.DrawImage(innerImage, rec.Left, rec.Top);
                    }
                    catch (Exception) { }
                }
                if (this.PLargeImageIndex > -1 && control.LargeImageList != null)
                {
                    try
                    {
                        innerImage = control.LargeImageList.Images[this.PLargeImageIndex];
                        g.DrawImage(innerImage, rec.Left, rec.Top);
                    }
                    catch (Exception) {}
                }
            }
        }
            
        /// <summary>
        /// An override of CalculateLayout
        /// </summary>
        /// <param name="g">The graphics used to measure</param>
        protected internal override void CalculateLayout(Graphics g)
        {
            // Each later SetBounds replaces the earlier one, so here the loaded image wins over
            // the large list, which wins over the small list. Bounds are the image's own size plus
            // padding on each side; a 16x16 small image with padding 2 gives 20x20. Indices are
            // range-checked first, so an out-of-range index leaves the bounds unchanged.
            InnerRichLabel control = (InnerRichLabel)this.HostControl;
            if (this.PSmallImageIndex > -1 && control.SmallImageList != null && control.SmallImageList.Images.Count > 0 && this.PSmallImageIndex < control.SmallImageList.Images.Count)
            {
                this.SetBounds(0, 0, control.SmallImageList.Images[this.PSmallImageIndex].Size.Width + this.Padding.Left + this.Padding.Right, control.SmallImageList.Images[this.PSmallImageIndex].Size.Height + this.Padding.Top + this.Padding.Bottom);
            }
            if (this.PLargeImageIndex > -1 && control.LargeImageList != null && 
                control.LargeImageList.Images.Count > 0 && this.PLargeImageIndex < control.LargeImageList.Images.Count)
            {
                this.SetBounds(0, 0, control.LargeImageList.Images[this.PLargeImageIndex].Size.Width + this.Padding.Left + this.Padding.Right, control.LargeImageList.Images[this.PLargeImageIndex].Size.Height + this.Padding.Top + this.Padding.Bottom);
            }
            if (this.PImage != null)
            {
                this.SetBounds(0, 0, this.PImage.Width + this.Padding.Left + this.Padding.Right, this.PImage.Height + this.Padding.Top + this.Padding.Bottom);
            }
        }
        #endregion
    }
}
