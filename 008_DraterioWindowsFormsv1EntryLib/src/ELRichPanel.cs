/*
 * Provides a panel that fits its child area inside the space left by its header, footer and
 * border, and lets descendant controls carry footer hint settings as extender properties. Each
 * extended control gets a FooterHint record in a Hashtable keyed by the control. The record is
 * created on first access, and Enter and Leave handlers are attached to the control at the same
 * time. Those handlers record the focused control and refresh the footer strip. OnPaintFooterHint
 * then draws that control's hint text and image into the footer rectangle it is given. When
 * AutoPadding is on, OnPaint recomputes Padding from the header, footer and border sizes, and
 * DisplayRectangle derives the child layout area from that Padding.
 */
using System;
using System.Reflection;
using System.Drawing;
using System.ComponentModel;
using System.Collections;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// The designer matches each ProvideProperty name to a Get and Set method pair below that takes
    /// the extended Control as its first argument.
    /// </summary>
    [ToolboxItem(true)]
    [ToolboxBitmap(typeof(ELRichPanel), "ELRichPanel.ico")]
    [LicenseProvider(typeof(Draterio.Windows.Forms.v1.Common.KWF1LicenseProvider))]
    [Designer(typeof(Draterio.Windows.Forms.v1.EntryLib.Design.ELRichPanelDesigner))]
    [ProvideProperty("ShowFooterHint", typeof(System.Windows.Forms.Control))]
    [ProvideProperty("FooterHintText", typeof(System.Windows.Forms.Control))]
    [ProvideProperty("FooterHintImage", typeof(System.Windows.Forms.Control))]
    [ProvideProperty("FooterHintImageIndex", typeof(System.Windows.Forms.Control))]
    [ProvideProperty("FooterHintImageKey", typeof(System.Windows.Forms.Control))]
    [ProvideProperty("FooterHintImageList", typeof(System.Windows.Forms.Control))]

    public class ELRichPanel : KPanelControlBase, System.ComponentModel.IExtenderProvider
    {
        /// <summary>
        /// Holds the hint settings for one control. A new instance means the hint is hidden, the
        /// text is empty, there is no image, the index is -1 and the key is empty, which
        /// OnPaintFooterHint treats as no image.
        /// </summary>
        class FooterHint
        {
            private bool PShowFooterHint;
            private string PFooterHintText = "";
            private Image PFooterHintImage;
            private int PFooterHintImageIndex = -1;
            private string PFooterHintImageKey = String.Empty;
            private ImageList PFooterHintImageList;

            public FooterHint() { }

            public bool ShowFooterHint
            {
                get { return PShowFooterHint; }
                set { PShowFooterHint = value; }
            }

            public string FooterHintText
            {
                get { return PFooterHintText; }
                set { PFooterHintText = value; }
            }

            public Image FooterHintImage
            {
                get { return PFooterHintImage; }
                set { PFooterHintImage = value; }
            }

            public int FooterHintImageIndex
            {
                get { return PFooterHintImageIndex; }
                set { PFooterHintImageIndex = value; }
            }

            public string FooterHintImageKey
            {
                get { return PFooterHintImageKey; }
                set { PFooterHintImageKey = value; }
            }

            public ImageList FooterHintImageList
            {
                get { return PFooterHintImageList; }
                set { PFooterHintImageList = value; }
            }
        }

        /// <summary>
        /// The control whose Enter was last raised and not yet followed by Leave; null means no
        /// hint is painted.
        /// </summary>
        private Control MyFocusControl = null;
        /// <summary>
        /// Read by OnPaint; when false, the Padding set by the user is left untouched.
        /// </summary>
        protected bool PAutoPadding = true;
        /// <summary>
        /// Maps each extended Control to its FooterHint; entries are added by
        /// EnsureFooterHintExists and no code here removes them.
        /// </summary>
        private System.Collections.Hashtable MyFooterHints = new Hashtable();

        public ELRichPanel()
            : base()
        {
            // The license check is skipped when the constructor is called from this same assembly.
            if (Assembly.GetCallingAssembly() != typeof(ELRichPanel).Assembly)
            {
                KWF1LicenseProvider.CheckLicense(typeof(ELRichPanel), this);
            }

            // The panel is marked as a container that does not itself take focus, so focus lands
            // on the child controls whose Enter and Leave events drive the footer hint.
            base.SetStyle(ControlStyles.ContainerControl, true);
            base.SetStyle(ControlStyles.Selectable, false);
        }

        #region IExtenderProvider Members

        /// <summary>
        /// Only Control instances found somewhere in this panel's child tree, at any depth, are
        /// extended. Accepting one also creates its FooterHint entry and hooks its Enter and Leave
        /// events as a side effect.
        /// </summary>
        public bool CanExtend(object extendee)
        {
            if (extendee == null)
            {
                return false;
            }

            if (!(extendee is Control))
            {
                return false;
            }

            if (!ContainsControl(this, (Control)extendee))
            {
                return false;
            }

            EnsureFooterHintExists(extendee);

            return true;
        }

        [DefaultValue(false)]
        [Category("FooterHint"), Description("Indicates whether FooterHint will be shown in container RichPanel for this control.")]
        public bool GetShowFooterHint(System.Windows.Forms.Control MyControl)
        {
            return EnsureFooterHintExists(MyControl).ShowFooterHint;
        }

        /// <summary>
        /// The new value is compared with the entry, which is created on demand. Handlers are
        /// attached on a change to true and detached on a change to false; the value is then stored
        /// either way.
        /// </summary>
        public void SetShowFooterHint(System.Windows.Forms.Control MyControl, bool showFooterHint)
        {
            if (EnsureFooterHintExists(MyControl).ShowFooterHint != showFooterHint)
            {
                if (showFooterHint)
                {
                    MyControl.Enter += new EventHandler(FooterHintControl_Enter);
                    MyControl.Leave += new EventHandler(FooterHintControl_Leave);
                }
                else
                {
                    MyControl.Enter -= new EventHandler(FooterHintControl_Enter);
                    MyControl.Leave -= new EventHandler(FooterHintControl_Leave);
                }
            }
            EnsureFooterHintExists(MyControl).ShowFooterHint = showFooterHint;
        }


        [DefaultValue(""), Category("FooterHint")]
        [Description("Indicates FooterHintText which will be shown in the container RichPanel for this control.")]
        public string GetFooterHintText(System.Windows.Forms.Control MyControl)
        {
            return EnsureFooterHintExists(MyControl).FooterHintText;
        }

        /// <summary>
        /// Setters only store the value and request no repaint, so a changed hint shows when the
        /// footer strip is next refreshed, for example on the control's next Enter.
        /// </summary>
        public void SetFooterHintText(System.Windows.Forms.Control MyControl, string footerHintText)
        {
            EnsureFooterHintExists(MyControl).FooterHintText = footerHintText;
        }

        [Category("FooterHint")]
        [Description("Indicates FooterHintImage which will be shown in the container RichPanel for this control.")]
        [DefaultValue(null)]
        public Image GetFooterHintImage(System.Windows.Forms.Control MyControl)
        {
            return EnsureFooterHintExists(MyControl).FooterHintImage;
        }

        public void SetFooterHintImage(System.Windows.Forms.Control MyControl, System.Drawing.Image footerHintImage)
        {
            EnsureFooterHintExists(MyControl).FooterHintImage = footerHintImage;
        }

        /// <summary>
        /// OnPaintFooterHint uses this index only when it is above -1 and a FooterHintImageList is
        /// set.
        /// </summary>
        [DefaultValue(-1), Category("FooterHint")]
        [Description("Indicates FooterHintImageIndex which will be shown in the container RichPanel for this control.")]
        [Editor(typeof(ImageIndexUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [TypeConverter(typeof(ImageIndexConverter))]
        public int GetFooterHintImageIndex(System.Windows.Forms.Control MyControl)
        {
            return EnsureFooterHintExists(MyControl).FooterHintImageIndex;
        }

        public void SetFooterHintImageIndex(System.Windows.Forms.Control MyControl, int footerHintImageIndex)
        {
            EnsureFooterHintExists(MyControl).FooterHintImageIndex = footerHintImageIndex;
        }

        [DefaultValue(""), Category("FooterHint")]
        [Description("Indicates FooterHintImageKey which will be shown in the container RichPanel for this control.")]
        [Editor(typeof(ImageIndexUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [TypeConverter(typeof(ImageIndexConverter))]
        public string GetFooterHintImageKey(System.Windows.Forms.Control MyControl)
        {
            return EnsureFooterHintExists(MyControl).FooterHintImageKey;
        }

        public void SetFooterHintImageKey(System.Windows.Forms.Control MyControl, string footerHintImageKey)
        {
            EnsureFooterHintExists(MyControl).FooterHintImageKey = footerHintImageKey;
        }

        [Category("FooterHint")]
        [Description("Indicates FooterHintImageList which will be shown in the container RichPanel for this control.")]
        [RefreshProperties(RefreshProperties.Repaint), DefaultValue(null)]
        public ImageList GetFooterHintImageList(System.Windows.Forms.Control MyControl)
        {
            return EnsureFooterHintExists(MyControl).FooterHintImageList;
        }

        public void SetFooterHintImageList(System.Windows.Forms.Control MyControl, System.Windows.Forms.ImageList footerHintImageList)
        {
            EnsureFooterHintExists(MyControl).FooterHintImageList = footerHintImageList;
        }

        /// <summary>
        /// Looks up the record using the control itself as the key. On a miss it creates a default
        /// record, stores it, and subscribes the Enter and Leave handlers so the extended control
        /// reports focus changes. The key must be a Control, or the cast throws
        /// InvalidCastException after the entry has already been stored.
        /// </summary>
        private FooterHint EnsureFooterHintExists(object key)
        {
            FooterHint footerHint = (FooterHint)MyFooterHints[key];
            if (footerHint == null)
            {
                footerHint = new FooterHint();
                MyFooterHints[key] = footerHint;
                ((System.Windows.Forms.Control)key).Enter += new EventHandler(FooterHintControl_Enter);
                ((System.Windows.Forms.Control)key).Leave += new EventHandler(FooterHintControl_Leave);
            }
            return footerHint;
        }

        #endregion

        /// <summary>
        /// Reads and writes only the direct children of this panel; radio buttons inside nested
        /// containers are not considered.
        /// </summary>
        [Description("Represents the value of the checked ELRadioButton control inside this container.")]
        [Browsable(false), DefaultValue(null), Bindable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object RadioGroupValue
        {
            get
            {
                // Returns the CheckedValue of the first checked ELRadioButton in Controls order,
                // or null when none is checked.
                object result = null;

                foreach (Control childControl in Controls)
                {
                    if ((childControl is ELRadioButton) && (((ELRadioButton)childControl).Checked))
                    {
                        result = ((ELRadioButton)childControl).CheckedValue;
                        break;
                    }
                }

                return result;
            }
            set
            {
                // Walks the children in order. The first button whose non-null CheckedValue equals
                // value is checked and the loop stops. Checked buttons met before it, with another
                // value or a null CheckedValue, are unchecked, and buttons after it are not
                // visited. With no match, every checked button ends up unchecked.
                foreach (Control childControl in Controls)
                {
                    if (childControl is ELRadioButton)
                    {
                        if (((ELRadioButton)childControl).CheckedValue != null)
                        {
                            if (((ELRadioButton)childControl).CheckedValue.Equals(value))
                            {
                                ((ELRadioButton)childControl).Checked = true;
                                break;
                            }
                            else if (((ELRadioButton)childControl).Checked)
                            {
                                ((ELRadioButton)childControl).Checked = false;
                            }

                        }
                        else if (((ELRadioButton)childControl).Checked)
                        {
                            ((ELRadioButton)childControl).Checked = false;
                        }
                    }
                }
            }
        }

        [Category("Layout"), Description("Indicates whether Padding should be calculated automatically.")]
        [DefaultValue(true)]
        public bool AutoPadding
        {
            get
            {
                return this.PAutoPadding;
            }
            // Padding is computed only inside OnPaint, so the setter requests a refresh for the
            // new mode to take effect.
            set
            {
                this.PAutoPadding = value;
                this.DoRefresh();
            }
        }

        /// <summary>
        /// Depth-first search of MyParentControl's child tree using Equals; MyParentControl itself
        /// is never matched.
        /// </summary>
        private bool ContainsControl(Control MyParentControl, Control MyControl)
        {
            bool result = false;

            foreach (Control iterControl in MyParentControl.Controls)
            {
                if (iterControl.Equals(MyControl))
                {
                    result = true;
                    break;
                }
                else if (iterControl.Controls.Count > 0)
                {
                    if (ContainsControl(iterControl, MyControl))
                    {
                        result = true;
                        break;
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// With AutoPadding on, the inner rectangle is rebuilt before base painting so that
        /// children are laid out inside the header, footer and border.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            if (this.PAutoPadding == true)
            {
                // Starts from the base class's inner rectangle. That rectangle is kept when the
                // header and footer are not both visible and no corner shape is None.
                Rectangle MyRectangle = this.MyContainerInnerRectangle;

                // Example with both bands visible: Width 200, Height 100, header 20, footer 15 and
                // RoundedBorder give (0,20,200,65), then (1,20,198,65) after AdjustBorderType.
                // Padding becomes left 1, top 20, right 1, bottom 15. Only the width is trimmed
                // for the border here.
                if ((this.PHeaderStyle.Visible == true) && (this.PFooterStyle.Visible == true))
                {
                    MyRectangle = new Rectangle(0, 0, this.Width, this.Height);
                    MyRectangle.Y += this.PHeaderStyle.Height;
                    MyRectangle.Height -= this.PHeaderStyle.Height;
                    MyRectangle.Height -= this.PFooterStyle.Height;
                    AdjustBorderType(ref MyRectangle, false);
                }
                else
                {
                    // If any corner shape is None, the full Width by Height bounds are trimmed on
                    // both axes by the border instead of using the inner rectangle. The visible
                    // header and footer are then cut from whichever rectangle was chosen.
                    if (this.PContainerStyle.BorderStyle.BorderShape.BottomLeft == BorderShapes.None ||
                        this.PContainerStyle.BorderStyle.BorderShape.BottomRight == BorderShapes.None ||
                        this.PContainerStyle.BorderStyle.BorderShape.TopLeft == BorderShapes.None ||
                        this.PContainerStyle.BorderStyle.BorderShape.TopRight == BorderShapes.None)
                    {
                        MyRectangle = new Rectangle(0, 0, this.Width, this.Height);
                        AdjustBorderType(ref MyRectangle, true);
                    }

                    if (this.PHeaderStyle.Visible == true)
                    {
                        MyRectangle.Y += this.PHeaderStyle.Height;
                        MyRectangle.Height -= this.PHeaderStyle.Height;
                    }

                    if (this.PFooterStyle.Visible == true)
                    {
                        MyRectangle.Height -= this.PFooterStyle.Height;
                    }
                }

                // Right and bottom padding are the distances from the rectangle's far edges to the
                // control's Width and Height.
                Padding MyPadding = new Padding(MyRectangle.Left, MyRectangle.Top, this.Width - MyRectangle.Right, this.Height - MyRectangle.Bottom);

                // Padding is assigned only when a side differs, so repeated paints with unchanged
                // sizes leave it alone.
                if ((MyPadding.Left != this.Padding.Left) ||
                    (MyPadding.Top != this.Padding.Top) ||
                    (MyPadding.Right != this.Padding.Right) ||
                    (MyPadding.Bottom != this.Padding.Bottom))
                {
                    base.Padding = MyPadding;
                }
            }

            base.OnPaint(e);
        }

        /// <summary>
        /// Shrinks MyRectangle by the width of the current BorderType: 1 pixel per side for the
        /// first group and 2 for the others, leaving it unchanged for any other type. Vertical
        /// trimming happens only when AdjustHeight is true.
        /// </summary>
        private void AdjustBorderType(ref Rectangle MyRectangle, bool AdjustHeight)
        {
            switch (this.PContainerStyle.BorderStyle.BorderType)
            {
                case BorderTypes.NotchedBorder1:
                case BorderTypes._3DBorder:
                case BorderTypes._3DBorder1:
                case BorderTypes.RbBorder_2Px:
                case BorderTypes.RoundedBorder:
                    {
                        MyRectangle.Inflate(-1, 0);
                        if (AdjustHeight == true)
                        {
                            MyRectangle.Inflate(0, -1);
                        }
                        break;
                    }
                case BorderTypes.JaggedBorder2Px:
                case BorderTypes.ZigZagBorder:
                    {
                        // These two types trim 2 on the left but only 1 on the right, so width 200
                        // at X 0 becomes X 2 with width 197.
                        MyRectangle.Inflate(-2, 0);
                        MyRectangle.Width += 1;
                        if (AdjustHeight == true)
                        {
                            MyRectangle.Inflate(0, -2);
                        }
                        break;
                    }
                case BorderTypes.FramingBorder:
                    {
                        MyRectangle.Inflate(-2, 0);
                        if (AdjustHeight == true)
                        {
                            MyRectangle.Inflate(0, -2);
                        }
                        break;
                    }
            }
        }

        /// <summary>
        /// Child layout area is the client size minus Padding, with width and height clamped at 0
        /// so a Padding larger than the client never yields a negative size. For example, client
        /// width 10 with padding 8 and 8 gives width 0.
        /// </summary>
        public override Rectangle DisplayRectangle
        {
            get
            {
                Size CS = this.ClientSize;
                Padding P = this.Padding;
                return new Rectangle(P.Left, P.Top, Math.Max(CS.Width - P.Horizontal, 0), Math.Max(CS.Height - P.Vertical, 0));
            }
        }

        /// <summary>
        /// Returns false without drawing when no extended control has focus or its hint is switched
        /// off; otherwise it paints the hint into MyRectangle and returns true. The focused control
        /// has an entry because its handlers are attached only after EnsureFooterHintExists has
        /// stored one.
        /// </summary>
        protected override bool OnPaintFooterHint(Graphics MyGraphics, Rectangle MyRectangle)
        {
            if (MyFocusControl == null)
            {
                return false;
            }

            if (((FooterHint)MyFooterHints[MyFocusControl]).ShowFooterHint == false)
            {
                return false;
            }

            // These are working copies of the footer styles, so the hint text and image never
            // change the panel's own footer style; both copies are disposed after painting.
            TextStyle MyTextStyle = (TextStyle)this.PFooterStyle.TextStyle.Clone();
            ForegroundImageStyle MyForegroundImageStyle = (ForegroundImageStyle)this.PFooterStyle.ForegroundImageStyle.Clone();

            // Image source order: an explicit image first, then an ImageList with an index above
            // -1, then an ImageList with a non-empty key, otherwise no image. The index wins over
            // the key when both are set.
            if (((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImage != null)
            {
                MyForegroundImageStyle.Image = ((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImage;
            }
            else if ((((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImageList != null) && (((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImageIndex > -1))
            {
                MyForegroundImageStyle.Image = null;
                MyForegroundImageStyle.ImageList = ((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImageList;
                MyForegroundImageStyle.ImageIndex = ((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImageIndex;
            }
            else if ((((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImageList != null) && (((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImageKey != String.Empty))
            {
                MyForegroundImageStyle.Image = null;
                MyForegroundImageStyle.ImageList = ((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImageList;
                MyForegroundImageStyle.ImageKey = ((FooterHint)MyFooterHints[MyFocusControl]).FooterHintImageKey;
            }
            else
            {
                MyForegroundImageStyle.Image = null;
                MyForegroundImageStyle.ImageList = null;
                MyForegroundImageStyle.ImageIndex = -1;
            }

            MyTextStyle.Text = ((FooterHint)MyFooterHints[MyFocusControl]).FooterHintText;
            // Text and image rectangles are laid out together within MyRectangle from the text,
            // the image's real size, RightToLeft and the image alignment.
            RelationItemsRectangles MyRelationItemsRectangles = MyTextStyle.CalculateTextImageItemRectangle(MyGraphics, MyTextStyle.Text, MyForegroundImageStyle.RealImageSize, MyRectangle, RightToLeft, MyForegroundImageStyle.ImageAlign);

            MyForegroundImageStyle.Paint(MyGraphics, MyRelationItemsRectangles.ImageRectangle, RightToLeft);
            MyTextStyle.Paint(MyGraphics, MyRelationItemsRectangles.TextRectangle, RightToLeft);

            MyTextStyle.Dispose();
            MyForegroundImageStyle.Dispose();

            return true;
        }

        /// <summary>
        /// Records the focused control and repaints only the footer strip, a full-width band of
        /// footer height at the bottom. For example, this is (0,85,200,15) for Height 100 and
        /// footer 15.
        /// </summary>
        private void FooterHintControl_Enter(object sender, EventArgs e)
        {
            MyFocusControl = (Control)sender;

            this.DoRefresh(new Rectangle(0, this.Height - this.PFooterStyle.Height, this.Width, this.PFooterStyle.Height));
        }

        /// <summary>
        /// Clearing the focus makes OnPaintFooterHint return false on the strip repaint.
        /// </summary>
        private void FooterHintControl_Leave(object sender, EventArgs e)
        {
            MyFocusControl = null;

            this.DoRefresh(new Rectangle(0, this.Height - this.PFooterStyle.Height, this.Width, this.PFooterStyle.Height));
        }
    }
}
