/*
 * Extender provider that adds a RichToolTip property to controls and to two named button types,
 * keeping one KRichToolTipItem per extended component in a Hashtable. Items are created on first
 * access. They are given this component as ParentRichToolTip and attached to their control, either
 * by the designer through SetRichToolTip or in code through AddControl. Showing and hiding are
 * delegated to the item. The tooltip's own settings can be managed by a KStyleManager, and they
 * are loaded from or saved to style XML. Loading reads a Class element matching this type and
 * applies it between BeginInit and EndInit.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.Common
{
    #region KRichToolTip
    [ProvideProperty("RichToolTip", typeof(Component))]
    [ToolboxBitmap(typeof(KRichToolTip), "KRichToolTip.ico")]
    [Designer(typeof(KRichToolTipDesigner))]
    [LicenseProvider(typeof(KWF1LicenseProvider))]
    public class KRichToolTip : Component, IExtenderProvider, ISupportInitialize, IStyleManager, IXMLSerializable
    {
        #region Properties
        private KStyleManager PStyleManager;
        [Description("Indicates the KStyleManager who manages the style of this control/component."), DefaultValue( null ), Category("Style Manager")]
        public KStyleManager StyleManager
        {
            get { return this.PStyleManager; }
            // The old manager is told to exclude this object before the new one includes it, so
            // the tooltip is registered with at most the current manager. Assigning the same
            // manager again excludes it and then includes it again.
            set
            {
                if (this.PStyleManager != null)
                    this.PStyleManager.ExcludeClass(this);
                this.PStyleManager = value;
                if (this.PStyleManager != null)
                    this.PStyleManager.IncludeClass(this);
            }
        }

        /// <summary>
        /// Every LoadStyle overload swallows any exception from reading or deserializing, so the
        /// caller gets no signal that loading failed.
        /// </summary>
        public void LoadStyle(string fileName)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                // With no resolver, external DTDs and entities referenced by the file are not
                // fetched.
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(fileName);
                this.DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }
        public void LoadStyle(XmlReader xmlReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                // Here the document is loaded from the caller's reader, so entity resolution
                // follows that reader's own settings.
                MyXmlDocument.Load(xmlReader);
                this.DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }
        public void LoadStyle(System.IO.TextReader textReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(textReader);
                this.DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }
        public void LoadStyle(System.IO.Stream stream)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(stream);
                this.DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Unlike LoadStyle, the SaveStyle overloads let serialization and write errors reach the
        /// caller.
        /// </summary>
        public void SaveStyle(string fileName)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(fileName);
        }
        public void SaveStyle(System.Xml.XmlWriter xmlWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(xmlWriter);
        }
        public void SaveStyle(System.IO.TextWriter textWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(textWriter);
        }
        public void SaveStyle(System.IO.Stream stream)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(stream);
        }
        #region Class XmlSerialization Functions
        /// <summary>
        /// First looks for the type under a KWFControlStyle root and then under a Style root. Only
        /// the first matching Class element is applied.
        /// </summary>
        internal void DeSerializeClass(System.Xml.XmlDocument MyXmlDocument)
        {
            // FullName comes from the runtime type. A derived tooltip therefore matches only
            // elements written for that derived type, for example
            // Class[@Type='Draterio.Windows.Forms.v1.Common.KRichToolTip'] for this class itself.
            string path = "/KWFControlStyle/Class[@Type='" + this.GetType().FullName + "']";
            System.Xml.XmlNodeList MyXmlNodeList = MyXmlDocument.SelectNodes(path);
            if (MyXmlNodeList.Count == 0)
            {
                path = "/Style/Class[@Type='" + this.GetType().FullName + "']";
                MyXmlNodeList = MyXmlDocument.SelectNodes(path);
            }
            if (MyXmlNodeList.Count > 0)
            {
                // The BeginInit and EndInit bracket makes OnFinishingInitialization run once,
                // after all deserialized properties are set.
                this.BeginInit();
                XmlSerializer.DeSerializeObjectFromXML(this, MyXmlNodeList[0] as XmlElement);
                this.EndInit();
            }
        }
        #endregion

        protected KRichToolTipStyle PToolTipStyle = new KRichToolTipStyle();
        /// <summary>
        /// True between BeginInit and EndInit.
        /// </summary>
        protected bool Initializing;
        protected int PShowDelay = 500;
        protected int PShowDuration = 5000;
        protected bool PEnabled = true;
        protected DropDownAnimationType PAnimationType = DropDownAnimationType.OnOpeningAndClosing;
        #endregion

        #region Constructor
        public KRichToolTip()
        {
            this.InitializeComponent();
        }
        /// <summary>
        /// Adding this to the container ties the component's lifetime to the container, which
        /// disposes it along with everything else it holds.
        /// </summary>
        public KRichToolTip(IContainer container)
        {
            container.Add(this);
            this.InitializeComponent();
        }
        /// <summary>
        /// Gives a new tooltip rounded corners on all four sides as its starting style.
        /// </summary>
        private void InitializeComponent()
        {
            this.PToolTipStyle.BorderStyle.BorderShape.BottomLeft = BorderShapes.Round;
            this.PToolTipStyle.BorderStyle.BorderShape.BottomRight = BorderShapes.Round;
            this.PToolTipStyle.BorderStyle.BorderShape.TopLeft = BorderShapes.Round;
            this.PToolTipStyle.BorderStyle.BorderShape.TopRight = BorderShapes.Round;
        }
        #endregion

        #region Users Functions
        #region ISupportInitialize Members

        public void BeginInit()
        {
            this.Initializing = true;
        }
        public void EndInit()
        {
            // The hook runs while Initializing is still true, so an override can tell it is being
            // called as part of finishing initialization.
            this.OnFinishingInitialization();
            this.Initializing = false;
        }

        protected virtual void OnFinishingInitialization()
        {
        }

        #endregion

        #region IExtenderProvider Members
        public bool CanExtend(object extendee)
        {
            if (extendee == null)
                return false;

            // These two types are matched by exact full name and accepted before the Control
            // checks below. A subclass of either one falls through to those checks.
            switch (extendee.GetType().FullName)
            {
                case "Draterio.Windows.Forms.v1.EntryLib.ELEntryBoxButton":
                case "Draterio.Windows.Forms.v1.Common.HeaderButton":
                    return true;
            }

            // Forms and user controls are refused even though they are Controls. Any other
            // Control, such as a Button, is accepted, and anything that is not a Control is
            // refused.
            if (extendee is System.Windows.Forms.Form ||
                extendee is System.Windows.Forms.UserControl)
                return false;

            if (!(extendee is System.Windows.Forms.Control))
                return false;

            return true;
        }

        [Description("Indicates the RichToolTip to be shown for this control/component."),
        Category("RichToolTip")]
        public KRichToolTipItem GetRichToolTip(Component MyComponent)
        {
            // Never returns null, because an item is created on first access, so the property grid
            // always has an object to edit.
            return this.EnsureRichToolTipExists(MyComponent);
        }
        /// <summary>
        /// Any item already stored for the component is replaced by the new one.
        /// </summary>
        public void SetRichToolTip(Component MyComponent, KRichToolTipItem MyRichToolTipItem)
        {
            if (MyComponent is Control)
                MyRichToolTipItem.ParentControl = MyComponent as Control;
            // An EditorButtonBase keeps a list of tooltip extenders, and the Contains check keeps
            // this tooltip from being added to it twice.
            if (MyComponent is EditorButtonBase)
                if (!((EditorButtonBase)MyComponent).MyRichToolTipExtenders.Contains(this))
                    ((EditorButtonBase)MyComponent).MyRichToolTipExtenders.Add(this);
            MyRichToolTipItem.ParentRichToolTip = this;
            MyRichToolTipItem.AttachToControl();
            // The item is stored only after it has its parents and is attached, so anything found
            // in the table has been wired.
            MyRichToolTips[MyComponent] = MyRichToolTipItem;
        }
        /// <summary>
        /// Ensuring the item exists first means the cast and the IsDefault check never work on a
        /// missing entry.
        /// </summary>
        public bool ShouldSerializeRichToolTip(Component MyComponent)
        {
            this.EnsureRichToolTipExists(MyComponent);
            return !((KRichToolTipItem)(this.MyRichToolTips[MyComponent])).IsDefault;
        }
        private KRichToolTipItem EnsureRichToolTipExists(object key)
        {
            // The Hashtable indexer returns null for a key it does not hold, which is the signal
            // to create an item.
            object item = this.MyRichToolTips[key];
            if (item == null)
            {
                item = new KRichToolTipItem();
                this.MyRichToolTips[key] = item;
            }
            return (KRichToolTipItem)item;
        }
        #endregion

        #region ToolTip Functions
        [Description("Indicates the DefaultStyle of RichToolTip."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public KRichToolTipStyle ToolTipStyle
        {
            get { return this.PToolTipStyle; }
            set { this.PToolTipStyle = value; }
        }
        public bool ShouldSerializeToolTipStyle()
        {
            return !this.PToolTipStyle.IsDefault;
        }

        [Description("Indicates the delay before the ToolTip is shown."), DefaultValue( 500 ), Category("Behavior")]
        public int ShowDelay
        {
            get { return this.PShowDelay; }
            set { this.PShowDelay = value; }
        }

        [Description("Indicates the duration which the ToolTip will be shown."), Category("Behavior"), DefaultValue( 5000 )]
        public int ShowDuration
        {
            get { return this.PShowDuration; }
            set { this.PShowDuration = value; }
        }

        [Description("Indicates whether the ToolTip is Enabled or not."), DefaultValue( true ), Category("Behavior")]
        public bool Enabled
        {
            get { return this.PEnabled; }
            set { this.PEnabled = value; }
        }

        [Description("Indicates the Animation type of the ToolTip."),
        Category("Behavior"), DefaultValue(DropDownAnimationType.OnOpeningAndClosing)]
        public DropDownAnimationType AnimationType
        {
            get { return this.PAnimationType; }
            set { this.PAnimationType = value; }
        }
        /// <summary>
        /// The parent is set before showing, so an item created elsewhere shows as part of this
        /// tooltip.
        /// </summary>
        public void Show(KRichToolTipItem kRichToolTipItem, Point location)
        {

            kRichToolTipItem.ParentRichToolTip = this;
            kRichToolTipItem.Show(location);
        }

        public void Hide(KRichToolTipItem kRichToolTipItem)
        {

            kRichToolTipItem.Hide();
        }
        #endregion

        #region Collection Functions
        /// <summary>
        /// Keyed by the component instance itself, so the table holds one item per extended
        /// component.
        /// </summary>
        private Hashtable MyRichToolTips = new Hashtable();

        /// <summary>
        /// Reuses an existing item if the control already has one, and in every case rewires it to
        /// this tooltip and attaches it again.
        /// </summary>
        public KRichToolTipItem AddControl(Control control)
        {
            this.EnsureRichToolTipExists(control);
            KRichToolTipItem item = (KRichToolTipItem)this.MyRichToolTips[control];
            item.ParentControl = control;
            item.ParentRichToolTip = this;
            item.AttachToControl();
            return item;
        }
        /// <summary>
        /// Returns null for a control that has never been added or extended.
        /// </summary>
        public KRichToolTipItem GetItemFromControl(Control control)
        {
            return (KRichToolTipItem)this.MyRichToolTips[control];
        }
        /// <summary>
        /// The control must already have an item. That item stays in the table after detaching, so
        /// a later AddControl reattaches the same item.
        /// </summary>
        public void RemoveControl(Control control)
        {
            KRichToolTipItem item = (KRichToolTipItem)this.MyRichToolTips[control];
            item.DetachFromControl();
        }
        #endregion

        #region ShowWithDelay Functions
        //This is used to show the KRichToolTipItem with its defined delay...
        internal void ShowWithDelay(KRichToolTipItem kRichToolTipItem, Point cursorLocation)
        {

            // As in Show, the parent is set first, so the delayed display belongs to this tooltip.
            kRichToolTipItem.ParentRichToolTip = this;
            kRichToolTipItem.ShowWithDelay(cursorLocation);
        }
        #endregion
        #endregion
    }
    #endregion
}
