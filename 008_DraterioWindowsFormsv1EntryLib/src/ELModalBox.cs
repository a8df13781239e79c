/*
 * A component that covers a parent control with a tinted snapshot of it and shows a content
 * control on top, aligned by ContentAlignment. Show first closes any overlay that is already
 * showing. It then saves the content's parent, dock, visibility and bounds, moves the content into
 * an internal overlay control and adds that overlay to the parent. Close raises the cancellable
 * Closing event; unless it is cancelled, CloseInternal puts the content back as it was and
 * disposes the overlay, and Closed is raised. A click on the overlay background calls Close when
 * CloseOnClick is set. Style settings can be saved to and loaded from XML, and a style manager can
 * be attached.
 */
using System;
using System.Xml;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// InitializeComponent checks the license against this provider every time the component is
    /// constructed.
    /// </summary>
    [LicenseProvider(typeof(KWF1LicenseProvider))]
    [Designer(typeof(Draterio.Windows.Forms.v1.EntryLib.Design.ELModalBoxDesigner))]
    public class ELModalBox : System.ComponentModel.Component, IXMLSerializable, IStyleManager
    {
        #region Constructor/Destructor
        public ELModalBox()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Adding the component to the container makes the container dispose it along with the
        /// container's other components.
        /// </summary>
        public ELModalBox(IContainer container)
        {
            ///
            /// Required for Windows.Forms Class Composition Designer support
            ///
            container.Add(this);

            InitializeComponent();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Component Designer generated code
        private IContainer components;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            KWF1LicenseProvider.CheckLicense(typeof(ELModalBox), this);
            components = new System.ComponentModel.Container();
        }
        #endregion

        #region Events
        [Category("Action")]
        [Description("Occurs when the ModalBox is about to close which is cancellable.")]
        public event CancelEventHandler Closing;

        [Category("Action")]
        [Description("Occurs when the ModalBox is closed.")]
        public event EventHandler Closed;
        #endregion

        #region Public Properties
        protected ContentAlignment PContentAlignment = ContentAlignment.MiddleCenter;
        protected Color PBackColor = SystemColors.ControlDarkDark;
        protected int PBackgroundAlpha = 50;
        protected bool PCloseOnClick = true;
        /// <summary>
        /// The content's state before Show is kept in these four fields, and CloseInternal restores
        /// it.
        /// </summary>
        private Control MyOldContentParent = null;
        private bool MyOldContentVisibleState = true;
        private Rectangle MyOldContentBounds = Rectangle.Empty;
        private DockStyle MyOldContentDock = DockStyle.None;
        /// <summary>
        /// This is non-null exactly while an overlay is showing, which is what IsShowing reports.
        /// </summary>
        private ELModalBoxInternalControl MyModalBox = null;

        [Category("Appearance")]
        [Description("Indicates the Alignment of the Content control inside ModalBox.")]
        [DefaultValue(ContentAlignment.MiddleCenter)]
        public ContentAlignment ContentAlignment
        {
            get { return PContentAlignment; }
            set { PContentAlignment = value; }
        }

        [Category("Appearance")]
        [Description("Indicates the Alpha value of ModalBox background, between 0 to 100.")]
        [DefaultValue(50)]
        public int BackgroundAlpha
        {
            get { return PBackgroundAlpha; }
            set
            {
                // The range 0..100 is inclusive; a value outside it throws, and the stored value
                // is left unchanged.
                if (value > 100 || value < 0)
                    throw new ArgumentException("BackgroundAlpha should be between 0 to 100.");
                PBackgroundAlpha = value;
            }
        }

        [Category("Appearance")]
        [Description("Indicates the Color of the ModalBox background.")]
        public System.Drawing.Color BackColor
        {
            get { return this.PBackColor; }
            set { PBackColor = value; }
        }

        /// <summary>
        /// The designer writes BackColor only when it differs from ControlDarkDark, and
        /// ResetBackColor restores that same value.
        /// </summary>
        public bool ShouldSerializeBackColor()
        {
            return !PBackColor.Equals(SystemColors.ControlDarkDark);
        }

        public void ResetBackColor()
        {
            this.BackColor = SystemColors.ControlDarkDark;
        }

        [Category("Behavior")]
        [Description("Indicates whether clicking to the ModalBox background should close it automatically.")]
        [DefaultValue(true)]
        public bool CloseOnClick
        {
            get { return PCloseOnClick; }
            set { PCloseOnClick = value; }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool IsShowing
        {
            get { return MyModalBox != null; }
        }
        #endregion

        #region Code for Event Handling.

        void MyModalBox_Click(object sender, EventArgs e)
        {
            // Close still raises Closing, so a handler can cancel a click-triggered close.
            if (PCloseOnClick) Close();
        }
        #endregion

        #region Methods

        public void Show(Control parent, Control content)
        {
            // An overlay that is already showing is removed and its content restored without
            // raising Closing or Closed.
            CloseInternal();

            //Create an image with size of parent size
            Bitmap bmp = new Bitmap(parent.Width, parent.Height);
            Graphics g = Graphics.FromImage(bmp);
            //Draw parent to the bitmap we creared
            parent.DrawToBitmap(bmp, new Rectangle(Point.Empty, parent.Size));
            //Draw backcolor of the ModalBox onto the bitmap
            Color newcolor = Color.FromArgb(
                Convert.ToByte(Convert.ToSingle(PBackgroundAlpha) / 100 * PBackColor.A),
                PBackColor);
            SolidBrush b = new SolidBrush(newcolor);
            // The tint is painted over the whole snapshot, giving the dimmed picture of the
            // parent.
            g.FillRectangle(b, new Rectangle(Point.Empty, bmp.Size));
            //Prepare the BackgroundModal;
            this.MyModalBox = new ELModalBoxInternalControl();
            this.MyModalBox.Visible = false;
            // The overlay keeps the bitmap; it is not disposed here.
            this.MyModalBox.MyImage = bmp;
            // The box covers the client area, where the content is aligned.
            this.MyModalBox.Size = parent.ClientSize;
            // For a form, the offset from the client origin to the window's top-left corner is
            // stored. A form at screen (100,100) whose client area starts at (108,131) gives
            // (-8,-31). An MDI child's Location is relative to its MDI client, so it is converted
            // to screen coordinates first.
            if (parent is Form)
            {
                Form form = (Form)parent;
                Point parentloc;
                if (form.IsMdiChild)
                {
                    parentloc = form.Parent.PointToScreen(form.Location);
                }
                else
                {
                    parentloc = form.Location;
                }
                Point MDIClient_loc = form.PointToScreen(Point.Empty);
                this.MyModalBox.MyDrawPosition = new Point(parentloc.X - MDIClient_loc.X, parentloc.Y - MDIClient_loc.Y);
            }
            // The brush and graphics are needed only to draw the snapshot; the bitmap itself lives
            // on with the overlay.
            b.Dispose();
            g.Dispose();
            //Relocate Content
            MyOldContentParent = content.Parent;
            MyOldContentDock = content.Dock;
            // Docking is turned off so the alignment below can set Top and Left; the old dock
            // style and bounds are saved for restoring.
            content.Dock = DockStyle.None;
            MyOldContentVisibleState = content.Visible;
            MyOldContentBounds = content.Bounds;
            this.MyModalBox.Controls.Add(content);
            // The content may have been hidden before; it is shown inside the overlay and its old
            // visibility comes back on close.
            content.Visible = true;
            // A form placed by its StartPosition on first showing would count CenterScreen from
            // the parent's corner; it keeps the place set below instead.
            if (content is Form) ((Form)content).StartPosition = FormStartPosition.Manual;

            // Offsets are measured inside the overlay's client-sized area, and centering uses
            // integer division. Content larger than the overlay gets negative offsets: a height of
            // 400 in 300 gives Top -50 when middle-aligned.
            switch (PContentAlignment)
            {
                case ContentAlignment.BottomCenter:
                    content.Top = MyModalBox.Height - content.Height;
                    content.Left = (MyModalBox.Width - content.Width) / 2;
                    break;
                case ContentAlignment.BottomLeft:
                    content.Top = MyModalBox.Height - content.Height;
                    content.Left = 0;
                    break;
                case ContentAlignment.BottomRight:
                    content.Top = MyModalBox.Height - content.Height;
                    content.Left = MyModalBox.Width - content.Width;
                    break;
                case ContentAlignment.MiddleCenter:
                    content.Top = (MyModalBox.Height - content.Height) / 2;
                    content.Left = (MyModalBox.Width - content.Width) / 2;
                    break;
                case ContentAlignment.MiddleLeft:
                    content.Top = (MyModalBox.Height - content.Height) / 2;
                    content.Left = 0;
                    break;
                case ContentAlignment.MiddleRight:
                    content.Top = (MyModalBox.Height - content.Height) / 2;
                    content.Left = MyModalBox.Width - content.Width;
                    break;
                case ContentAlignment.TopCenter:
                    content.Top = 0;
                    content.Left = (MyModalBox.Width - content.Width) / 2;
                    break;
                case ContentAlignment.TopLeft:
                    content.Top = 0;
                    content.Left = 0;
                    break;
                case ContentAlignment.TopRight:
                    content.Top = 0;
                    content.Left = MyModalBox.Width - content.Width;
                    break;
            }
            this.MyModalBox.Click += new EventHandler(MyModalBox_Click);
            //Add ModalBox as child control to the parent;
            parent.Controls.Add(MyModalBox);
            // BringToFront puts the overlay above the parent's other children so it covers them.
            this.MyModalBox.BringToFront();
            this.MyModalBox.Show();
        }

        public void Close()
        {
            CancelEventArgs e = new CancelEventArgs(false);
            // All Closing handlers share one CancelEventArgs, so the last handler to set Cancel
            // decides the outcome; a cancelled close leaves the overlay showing and raises no
            // Closed.
            if (Closing != null)
            {
                Closing(this, e);
            }
            if (!e.Cancel)
            {
                CloseInternal();
                if (Closed != null) Closed(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// This does nothing when no overlay is showing. Only Controls[0] is restored, which is the
        /// content that Show added.
        /// </summary>
        private void CloseInternal()
        {
            if (MyModalBox != null)
            {

                MyModalBox.Hide();
                // A new delegate for the same target and method equals the one added in Show, so
                // this removes that subscription.
                MyModalBox.Click -= new EventHandler(MyModalBox_Click);
                if (MyModalBox.Controls.Count > 0)
                {
                    MyModalBox.Controls[0].Bounds = MyOldContentBounds;
                    MyModalBox.Controls[0].Visible = MyOldContentVisibleState;
                    MyModalBox.Controls[0].Dock = MyOldContentDock;
                    // The parent is restored last, after bounds, visibility and dock, which puts
                    // the content back in its old container.
                    MyModalBox.Controls[0].Parent = MyOldContentParent;
                }
                // The overlay is disposed only after the content has left it; disposing a control
                // disposes its children, so the order keeps the content alive.
                MyModalBox.Dispose();
                MyModalBox = null;
            }
        }
        #endregion

        #region IStyleManager Members
        [Category("Style Manager")]
        [Description("Indicates the KStyleManager who manages the style of this control/component.")]
        [DefaultValue(null)]
        public KStyleManager StyleManager
        {
            get { return PStyleManager; }
            set {
                // The component leaves the old manager before joining the new one; assigning the
                // same manager again excludes it and then includes it once more.
                if (PStyleManager != null) { PStyleManager.ExcludeClass(this); }
                PStyleManager = value;
                if (PStyleManager != null) { PStyleManager.IncludeClass(this); } }
        }
        KStyleManager PStyleManager;

        public void LoadStyle(string fileName)
        {
            try
            {
                XmlDocument mDoc = new XmlDocument();
                // With no resolver, external DTDs and entities in the file are not fetched while
                // loading.
                mDoc.XmlResolver = null;
                mDoc.Load(fileName);
                this.DeSerializeClass(mDoc);
            }
            catch { }
        }

        public void LoadStyle(XmlReader xmlReader)
        {
            try
            {
                XmlDocument mDoc = new XmlDocument();
                mDoc.XmlResolver = null;
                mDoc.Load(xmlReader);
                this.DeSerializeClass(mDoc);
            }
            catch { }
        }

        public void LoadStyle(System.IO.TextReader textReader)
        {
            try
            {
                XmlDocument mDoc = new XmlDocument();
                mDoc.XmlResolver = null;
                mDoc.Load(textReader);
                this.DeSerializeClass(mDoc);
            }
            catch { }
        }

        public void LoadStyle(System.IO.Stream stream)
        {
            try
            {
                XmlDocument mDoc = new XmlDocument();
                mDoc.XmlResolver = null;
                mDoc.Load(stream);
                this.DeSerializeClass(mDoc);
            }
            catch { }
        }

        /// <summary>
        /// Unlike LoadStyle, the SaveStyle overloads do not catch exceptions, so serialization and
        /// write errors reach the caller.
        /// </summary>
        public void SaveStyle(string fileName)
        {
            XmlDocument mDoc = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, mDoc, true);
            mDoc.Save(fileName);
        }

        public void SaveStyle(XmlWriter xmlWriter)
        {
            XmlDocument mDoc = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, mDoc, true);
            mDoc.Save(xmlWriter);
        }

        public void SaveStyle(System.IO.TextWriter textWriter)
        {
            XmlDocument mDoc = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, mDoc, true);
            mDoc.Save(textWriter);
        }

        public void SaveStyle(System.IO.Stream stream)
        {
            XmlDocument mDoc = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, mDoc, true);
            mDoc.Save(stream);
        }

        internal void DeSerializeClass(XmlDocument MyXmlDocument)
        {
            // The lookup finds Class elements under a KWFControlStyle root whose Type attribute
            // equals this type's full name; if none are found, a Style root is searched instead.
            XmlNodeList nl = MyXmlDocument.SelectNodes("/KWFControlStyle/Class[@Type='" + this.GetType().FullName + "']");
            if (nl.Count == 0)//search in the old nodes
                nl = MyXmlDocument.SelectNodes("/Style/Class[@Type='" + this.GetType().FullName + "']");
            // Only the first matching element is applied, between BeginInit and EndInit; with no
            // match, nothing changes.
            if (nl.Count > 0)
            {
                ((ISupportInitialize)(this)).BeginInit();
                XmlSerializer.DeSerializeObjectFromXML(this, (XmlElement)nl[0]);
                ((ISupportInitialize)(this)).EndInit();
            }
        }
        #endregion IStyleManager
    }

    /// <summary>
    /// Lets the designer write a GroupBoxCaptionStyle as a call to its parameterless constructor,
    /// and gives it an empty string for display text while it still expands in the property grid.
    /// </summary>
    internal class GroupBoxCaptionStyleConverter : System.ComponentModel.ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                System.Reflection.ConstructorInfo ctor =
                    typeof(GroupBoxCaptionStyle).GetConstructor(new Type[] { });

                // With isComplete false, the designer serializes the object's properties after
                // constructing it, so the settings are not lost.
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ctor, null, false);
            }
            else if (destType == typeof(string))
            {
                // The collapsed entry in the property grid shows as blank text.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
