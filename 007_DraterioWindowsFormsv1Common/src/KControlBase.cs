/*
 * Serves as the base for controls that paint themselves. It turns on double-buffered user painting
 * and pins BackColor to Transparent. Background painting is delegated to a TransparentStyle
 * object. Repaints are held back while an initialization bracket is open. Style settings are saved
 * to and loaded from XML the same way as for header buttons, and loading runs inside
 * BeginInit/EndInit so a single repaint follows. It also provides a parent-chain walk to the
 * enclosing form, a window-point mapping import, and right-to-left translations that mirror only
 * when RightToLeft is Yes.
 */
#region using directives

using System;
using System.Xml;
using System.IO;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Runtime.InteropServices;

#endregion

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Base Control.
    /// </summary>
    [ToolboxItem(false)]
    public class KControlBase : Control, IRefreshable, ISupportInitialize, IXMLSerializable, IStyleManager
    {
        #region Structures

        /// <summary>
        /// Declared as a class, so the marshaller passes a reference. With [In, Out], the
        /// coordinates that MapWindowPoints writes back land in this same object.
        /// </summary>
        [StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)]
        protected class POINT
        {
            public int x;
            public int y;

            public POINT() {}

            public POINT(int x, int y)
            {
                this.x = x;
                this.y = y;
            }
        }

        #endregion

        #region Variables

        private const int WS_EX_TOOLWINDOW = 0x00000080;
        private const int WS_EX_APPWINDOW = 0x00040000;
        private const int WS_EX_NOACTIVATE = 0x08000000;
        private const int WS_EX_TOPMOST = 0x00000008;
        private const uint WS_POPUP = 0x80000000;
        private const int WS_EX_LAYERED = 0x00080000;

        /// <summary>
        /// While true, both DoRefresh overloads skip invalidation; only BeginInit and EndInit
        /// change it.
        /// </summary>
        protected bool Initializing = false;

        protected TransparentStyle PTransparentStyle = new TransparentStyle();
        private KStyleManager PStyleManager = null;

        #endregion

        #region Constructor - Destructor

        public KControlBase()
        {
            // User painting, painting only in WM_PAINT, optimized double buffering and redraw on
            // resize together make every repaint go through OnPaintBackground and OnPaint without
            // flicker. SupportsTransparentBackColor is needed before Color.Transparent can be
            // assigned below.
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

            base.BackColor = Color.Transparent;
            CheckForIllegalCrossThreadCalls = false;

            // Gives the style a link back to this control; the TransparentStyle setter sets it
            // again for each new instance.
            PTransparentStyle.Parent = this;
        }

        #endregion

        #region DoRefresh Functions

        /// <summary>
        /// Refresh the control.
        /// </summary>
        public virtual void DoRefresh()
        {
            if (!Initializing)
            {
                Invalidate(true);
            }
        }

        /// <summary>
        /// Refreshes this control and all of its child controls
        /// with the specified rectangle.
        /// </summary>
        public void DoRefresh(System.Drawing.Rectangle RefreshRactangle)
        {
            if (!Initializing)
            {
                // Only the given area is invalidated, and child controls in it are repainted too.
                Invalidate(RefreshRactangle, true);
            }
        }

        #endregion
        
        #region ISupportInitialize Members

        /// <summary>
        /// Calls are not counted, so in nested brackets the first EndInit ends the suppression.
        /// </summary>
        public void BeginInit()
        {
            Initializing = true;
        }

        public void EndInit()
        {
            // The hook runs while Initializing is still true, so refreshes it causes are skipped.
            // The single DoRefresh afterwards repaints everything once.
            OnFinishingInitialization();

            Initializing = false;

            DoRefresh();
        }

        protected virtual void OnFinishingInitialization() {}

        #endregion

        #region IStyleManager Members

        [Category("Style Manager")]
        [Description("Indicates the KStyleManager who manages the style of this control/component.")]
        [DefaultValue(null)]
        public KStyleManager StyleManager
        {
            get
            {
                return PStyleManager;
            }
            set
            {
                if (PStyleManager != null)
                {
                    PStyleManager.ExcludeClass(this);
                }

                PStyleManager = value;

                if (PStyleManager != null)
                {
                    PStyleManager.IncludeClass(this);
                }
            }
        }

        #endregion IStyleManager Members

        #region Load & Save Style Functions

        public void LoadStyle(string fileName)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(fileName);
                DeSerializeClass(MyXmlDocument);
            }
            catch { }
        }

        public void LoadStyle(XmlReader xmlReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.Load(xmlReader);
                DeSerializeClass(MyXmlDocument);
            }
            catch { }
        }

        public void LoadStyle(TextReader textReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(textReader);
                DeSerializeClass(MyXmlDocument);
            }
            catch { }
        }

        public void LoadStyle(Stream stream)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(stream);
                DeSerializeClass(MyXmlDocument);
            }
            catch { }
        }

        public void SaveStyle(string fileName)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(fileName);
        }

        public void SaveStyle(XmlWriter xmlWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(xmlWriter);
        }

        public void SaveStyle(TextWriter textWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(textWriter);
        }

        public void SaveStyle(Stream stream)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(stream);
        }

        /// <summary>
        /// Matches the first Class element for this exact type under a KWFControlStyle root, or
        /// failing that a Style root. The finally block ensures EndInit still clears the
        /// Initializing flag and repaints even if deserialization throws partway.
        /// </summary>
        internal void DeSerializeClass(XmlDocument MyXmlDocument)
        {
            XmlNodeList MyXmlNodeList = MyXmlDocument.SelectNodes("/KWFControlStyle/Class[@Type='" + GetType().FullName + "']");

            if (MyXmlNodeList.Count == 0)
            {
                MyXmlNodeList = MyXmlDocument.SelectNodes("/Style/Class[@Type='" + GetType().FullName + "']");
            }

            if (MyXmlNodeList.Count > 0)
            {
                BeginInit();
                try
                {
                    XmlSerializer.DeSerializeObjectFromXML(this, (XmlElement)MyXmlNodeList[0]);
                }
                finally
                {
                    EndInit();
                }
            }
        }

        #endregion

        #region TransparentStyle

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Color BackColor
        {
            // Always reports Transparent. Setting any colour stores Transparent, so the visible
            // background is decided only by TransparentStyle.
            get
            {
                return Color.Transparent;
            }
            set
            {
                base.BackColor = Color.Transparent;
            }
        }

        [Category("Appearance")]
        [Description("Indicates how the transparency should be handled by the control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public TransparentStyle TransparentStyle
        {
            get
            {
                return PTransparentStyle;
            }
            // The new style is linked to this control and painted at once with Refresh, which does
            // not check the Initializing flag.
            set
            {
                PTransparentStyle = value;
                PTransparentStyle.Parent = this;

                Refresh();
            }
        }

        public bool ShouldSerializeTransparentStyle()
        {
            return !PTransparentStyle.IsDefault;
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            // When transparency is disabled, the base painting is used with the transparent
            // BackColor. Any other type fills only the clip rectangle with the style's own
            // BackColor.
            if (PTransparentStyle.TransparencyType == TransparencyTypes.Disabled)
            {
                base.OnPaintBackground(e);
            }
            else
            {
                SolidBrush MyBrush = new SolidBrush(PTransparentStyle.BackColor);
                e.Graphics.FillRectangle(MyBrush, e.ClipRectangle);
                MyBrush.Dispose();
            }
        }

        #endregion

        #region Private Functions - Protected Functions

        /// <summary>
        /// Walks up the parent chain and stops at the first Form or at a control with no parent.
        /// For a control inside a panel on a form, it returns the form; for a control with no
        /// parent, it returns the control itself.
        /// </summary>
        protected Control FindTopMostControl()
        {
            Control MyTopMostControl = this;

            while (MyTopMostControl.Parent != null && !(MyTopMostControl is Form))
            {
                if (MyTopMostControl.Parent == null || MyTopMostControl is Form)
                    break;

                MyTopMostControl = MyTopMostControl.Parent;
            }

            return MyTopMostControl;
        }

        [DllImport("user32.dll", EntryPoint = "MapWindowPoints", ExactSpelling = true, CharSet = CharSet.Auto)]
        protected static extern int MapWindowPoints(HandleRef hWndFrom, HandleRef hWndTo, [In, Out] POINT pt, int cPoints);
        
        #endregion

        #region Right To Left

        // Mono mirrors these while RightToLeft is still Inherit; mirror only when it is Yes, as .NET does.
        protected new LeftRightAlignment RtlTranslateLeftRight(LeftRightAlignment align)
        {
            return RightToLeft == RightToLeft.Yes ? base.RtlTranslateLeftRight(align) : align;
        }

        /// <summary>
        /// These use new and do not override the base methods. Only calls made through KControlBase
        /// or a derived type reach them, and with RightToLeft at No or Inherit they return the
        /// input unchanged.
        /// </summary>
        protected new ContentAlignment RtlTranslateContent(ContentAlignment align)
        {
            return RightToLeft == RightToLeft.Yes ? base.RtlTranslateContent(align) : align;
        }

        protected new HorizontalAlignment RtlTranslateAlignment(HorizontalAlignment align)
        {
            return RightToLeft == RightToLeft.Yes ? base.RtlTranslateAlignment(align) : align;
        }

        #endregion
    }
}
