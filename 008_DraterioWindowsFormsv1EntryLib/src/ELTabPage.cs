/*
 * A page hosted by an ELTab parent. It paints its body in the parent's visual style and then its
 * background and foreground images. It also keeps the caption text and image that the parent draws
 * in its header. The measured size, header rectangle and visible index are cached here and cleared
 * by ResetSizeCache whenever the caption, font or visibility changes. Its bounds are forced to the
 * parent's DisplayRectangle, and selection is held in the parent's SelectedTabPageIndex. Flash
 * runs one timer per flash part that toggles MyCaptionFlashState and refreshes the parent.
 * BeginInit and EndInit mute DoRefresh while initializing.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Imaging;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// An TabPage control, created to add Tab support to the EntryLib controls set.
    /// </summary>
    [ToolboxItem(false)]
    [Designer(typeof(ELTabPageDesigner))]
    public class ELTabPage : ScrollableControl, IRefreshable, ISupportInitialize, IStyleManager, IFlash
    {

        #region Private & Protected Attributes

        /// <summary>
        /// Window message ids for horizontal scroll, vertical scroll and mouse wheel; WndProc
        /// repaints the page after each of them.
        /// </summary>
        private const int WM_HSCROLL = 0x0114;
        private const int WM_VSCROLL = 0x0115;
        private const int WM_MOUSEWHEEL = 0x020A;

        /// <summary>
        /// The page's own visibility flag. The new Visible property updates it and the selection
        /// before setting base.Visible.
        /// </summary>
        protected bool PVisible = true;
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
        /// <summary>
        /// Drawn after the background image, so it lies on top.
        /// </summary>
        protected ForegroundImageStyle PForegroundImageStyle = new ForegroundImageStyle();
        /// <summary>
        /// Also holds the caption text returned by the Text property.
        /// </summary>
        protected TextStyle PCaptionTextStyle = new TextStyle();
        protected ForegroundImageStyle PCaptionImageStyle = new ForegroundImageStyle();
        /// <summary>
        /// PMeasuredSize, PRectangleHeader and PCaptionDrawRectangle are header layout values
        /// exposed through the protected internal properties. Empty marks them as not measured.
        /// </summary>
        protected Size PMeasuredSize = Size.Empty;
        protected Rectangle PRectangleHeader = Rectangle.Empty;
        protected Rectangle PCaptionDrawRectangle = Rectangle.Empty;

        internal bool PartiallyVisible = false;
        /// <summary>
        /// Recomputed as a side effect of every read of Selected: Pressed when selected, otherwise
        /// Normal.
        /// </summary>
        internal ControlStates MyTabPageState = ControlStates.Normal;
        /// <summary>
        /// Set to -1 by ResetSizeCache.
        /// </summary>
        internal int VisibleIndex = -1;
        /// <summary>
        /// Not created in this class; disposed in Dispose if set.
        /// </summary>
        internal GraphicsPath MyGraphicsPath;

        /// <summary>
        /// Toggled by the flash timer for the Background part and cleared when flashing ends.
        /// </summary>
        internal bool MyCaptionFlashState;
        /// <summary>
        /// Holds one item per running flash, which lets Flash refuse a second flash of the same
        /// part.
        /// </summary>
        private List<FlashItem> MyFlashItems = new List<FlashItem>();

        /// <summary>
        /// While true, both DoRefresh overloads do nothing; EndInit catches up with one refresh.
        /// </summary>
        protected bool Initializing;
        private KStyleManager PStyleManager = null;

        #endregion

        public ELTabPage()
        {
            // ResizeRedraw repaints on resize. UserPaint, AllPaintingInWmPaint and DoubleBuffer
            // route all drawing through a buffered OnPaint, and transparent back colors are
            // allowed.
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            this.SetStyle(ControlStyles.UserPaint, true);
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.DoubleBuffer, true);
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);

            PBackgroundImageStyle.Parent = this;
            PForegroundImageStyle.Parent = this;
            PBackgroundStyle.Parent = this;
            PCaptionTextStyle.Parent = this;
            PCaptionImageStyle.Parent = this;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                PBackgroundImageStyle.Dispose();
                PForegroundImageStyle.Dispose();

                if (MyGraphicsPath != null)
                {
                    MyGraphicsPath.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        #region IRefreshable Members

        /// <summary>
        /// Invalidates the page together with its child controls.
        /// </summary>
        public virtual void DoRefresh()
        {
            if (!Initializing)
            {
                Invalidate(true);
            }
        }

        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (!Initializing)
            {
                Invalidate(RefreshRactangle, true);
            }
        }

        #endregion

        #region ISupportInitialize Members

        public void BeginInit()
        {
            this.Initializing = true;
        }

        public void EndInit()
        {
            // The flag is cleared before the refresh, or the refresh would be skipped.
            this.Initializing = false;
            this.DoRefresh();
        }

        #endregion

        [DefaultValue(null)]
        [Category("Style Manager")]
        [Description("Indicates the KStyleManager who manages the style of this control/component.")]
        public KStyleManager StyleManager
        {
            get
            {
                return PStyleManager;
            }
            // Unregisters from the old manager before registering with the new one; setting null
            // simply detaches the page.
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

        #region IFlash Members

        /// <summary>
        /// Returns at once if the part is already flashing. Otherwise it starts a Forms timer whose
        /// Tag carries the new FlashItem and whose interval, in milliseconds, is flashSpeed. For
        /// example, Flash() runs 5 flashes at 150 ms per tick.
        /// </summary>
        public void Flash(int flashAmount, int flashSpeed, FlashParts flashPart)
        {
            lock (MyFlashItems)
            {
                foreach (FlashItem q in this.MyFlashItems)
                {
                    if (q.FlashPart == flashPart)
                    {
                        return;
                    }
                }
            }

            FlashItem MyFI = new FlashItem();
            MyFI.FlashAmount = flashAmount;
            MyFI.FlashPart = flashPart;
            Timer MyFlashTimer = new Timer();
            MyFlashTimer.Tag = MyFI;
            MyFlashTimer.Interval = flashSpeed;
            MyFlashTimer.Tick += new EventHandler(MyFlashTimer_Tick);
            this.MyFlashItems.Add(MyFI);
            MyFlashTimer.Start();
        }

        public void Flash(FlashParts flashPart)
        {
            Flash(5, 150, flashPart);
        }

        public void Flash(int flashAmount, int flashSpeed)
        {
            Flash(flashAmount, flashSpeed, FlashParts.Background);
        }

        public void Flash()
        {
            Flash(5, 150, FlashParts.Background);
        }

        /// <summary>
        /// The timer is stopped while a tick is handled and restarted only if flashing goes on. The
        /// counter rises on each off-to-on step. With FlashAmount 5 the item shows "on" four times,
        /// and the ninth tick (about 1.35 s at 150 ms) reaches count 5 and ends the flash.
        /// </summary>
        private void MyFlashTimer_Tick(object sender, EventArgs e)
        {
            Timer MyTimer = (Timer)sender;
            MyTimer.Stop();
            FlashItem MyFI = (FlashItem)MyTimer.Tag;

            if (MyFI.FlashState == false)
            {
                MyFI.FlashState = true;
                MyFI.FlashCounter++;
            }
            else
            {
                MyFI.FlashState = false;
            }

            if (MyFI.FlashCounter < MyFI.FlashAmount)
            {
                // Only the Background part changes anything visible; for any other part the timer
                // keeps ticking with no redraw.
                switch (MyFI.FlashPart)
                {
                    case FlashParts.Background:
                        this.MyCaptionFlashState = MyFI.FlashState;
                        // The caption is drawn by the parent ELTab, so it is the parent that gets
                        // refreshed.
                        ELTab MyELTab = this.Parent as ELTab;
                        if (MyELTab != null)
                        {
                            MyELTab.DoRefresh();
                        }
                        break;
                }
                MyTimer.Start();
            }
            else
            {
                // Clears the caption flag, removes the item so the part can flash again, then
                // unhooks and disposes the timer.
                this.MyCaptionFlashState = false;
                this.MyFlashItems.Remove(MyFI);
                MyTimer.Tick -= new EventHandler(MyFlashTimer_Tick);
                MyTimer.Dispose();
            }
        }

        #endregion

        #region Public Properties

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override ImageLayout BackgroundImageLayout
        {
            get
            {
                return base.BackgroundImageLayout;
            }
            set
            {
                base.BackgroundImageLayout = value;
                // Maps the standard layout onto the image style. Center gives Normal size aligned
                // MiddleCenter, None gives Normal, Stretch and Zoom both give Stretch, and Tile
                // gives Tile.
                switch (value)
                {
                    case ImageLayout.Center:
                        this.PBackgroundImageStyle.SizeMode = SizeMode.Normal;
                        this.PBackgroundImageStyle.ImageAlign = ContentAlignment.MiddleCenter;
                        break;
                    case ImageLayout.None:
                        this.PBackgroundImageStyle.SizeMode = SizeMode.Normal;
                        break;
                    case ImageLayout.Stretch:
                    case ImageLayout.Zoom:
                        this.PBackgroundImageStyle.SizeMode = SizeMode.Stretch;
                        break;
                    case ImageLayout.Tile:
                        this.PBackgroundImageStyle.SizeMode = SizeMode.Tile;
                        break;
                    default:
                        break;
                }
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Description("Indicates the Text of TabPage Caption.")]
        [Localizable(true)]
        public new string Text
        {
            get
            {
                // The caption style holds the text, not the base Text.
                return PCaptionTextStyle.Text;
            }
            set
            {
                PCaptionTextStyle.Text = value;
                // The caption stands in the tab control's header, which is measured and drawn again.
                ResetSizeCache();
            }
        }

        [Description("Indicates the BackgroundStyle of the TabPage.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Appearance")]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }



        [Description("Indicates the TextStyle of the TabPage Caption.")]
        [Category("Appearance")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public TextStyle CaptionTextStyle
        {
            get
            {
                return PCaptionTextStyle;
            }
            set
            {
                PCaptionTextStyle = value;
                PCaptionTextStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeCaptionTextStyle()
        {
            return !PCaptionTextStyle.IsDefault;
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the CaptionImageStyle of the control.")]
        [Category("Appearance")]
        public ForegroundImageStyle CaptionImageStyle
        {
            get
            {
                return PCaptionImageStyle;
            }
            set
            {
                PCaptionImageStyle = value;
                PCaptionImageStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeCaptionImageStyle()
        {
            return !PCaptionImageStyle.IsDefault;
        }

        [Category("Appearance")]
        [Description("Indicates the BackgroundImageStyle of the control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BackgroundImageStyle BackgroundImageStyle
        {
            get
            {
                return PBackgroundImageStyle;
            }
            set
            {
                PBackgroundImageStyle = value;
                PBackgroundImageStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeBackgroundImageStyle()
        {
            return !PBackgroundImageStyle.IsDefault;
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the ForegroundImageStyle of the control.")]
        [Category("Appearance")]
        public ForegroundImageStyle ForegroundImageStyle
        {
            get
            {
                return PForegroundImageStyle;
            }
            set
            {
                PForegroundImageStyle = value;
                PForegroundImageStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeForegroundImageStyle()
        {
            return !PForegroundImageStyle.IsDefault;
        }

        [Description("Indicates the Visibility of the TabPage.")]
        public new bool Visible
        {
            get
            {
                return PVisible;
            }
            set
            {
                // Does nothing when the value is unchanged.
                if (value != PVisible)
                {
                    PVisible = value;
                    // Hiding the selected page first clears the selection, then selects the first
                    // page in the tab's Controls order that is still visible.
                    if (value == false && Selected == true)
                    {
                        TabControl.SelectedTabPageIndex = -1;
                        foreach (ELTabPage a in this.TabControl.Controls)
                        {
                            if (a.Visible == true)
                            {
                                a.Selected = true;
                                break;
                            }
                        }
                    }
                    else
                    {
                        // Otherwise, when a page is being shown and the tab reports exactly one
                        // visible page, this page is selected.
                        if (this.TabControl != null && this.TabControl.GetVisibleTabPagesCount() == 1)
                        {
                            if (value == true)
                            {
                                Selected = true;
                            }
                        }
                    }

                    // The header layout is reset before base.Visible changes, since the set of
                    // captions in the header has changed.
                    ResetSizeCache();
                    base.Visible = value;
                }
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        internal bool Selected
        {
            get
            {
                bool MySelected = (TabControl != null && TabControl.SelectedTabPage == this);
                if (MySelected)
                {
                    MyTabPageState = ControlStates.Pressed;
                }
                else
                {
                    MyTabPageState = ControlStates.Normal;
                }

                return MySelected;
            }
            set
            {
                if (this.TabControl != null)
                {
                    if (value == true)
                    {
                        MyTabPageState = ControlStates.Pressed;
                        TabControl.SelectedTabPageIndex = TabControl.TabPages.IndexOf(this);
                    }
                    else
                    {
                        MyTabPageState = ControlStates.Normal;
                        TabControl.SelectedTabPageIndex = -1;
                    }
                }
            }
        }

        #endregion

        #region Handled Events

        protected override void WndProc(ref Message msg)
        {
            // After the base class has scrolled, the page and its children are invalidated so
            // styled backgrounds are drawn again at the new scroll position.
            base.WndProc(ref msg);

            switch (msg.Msg)
            {
                case WM_HSCROLL:
                case WM_VSCROLL:
                case WM_MOUSEWHEEL:
                    Invalidate(true);
                    break;
            }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            ResetSizeCache();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            ResetSizeCache();
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            // The base background is painted only when the style paints nothing; otherwise OnPaint
            // fills the whole client area.
            if (this.PBackgroundStyle.PaintType == PaintTypes.None)
            {
                base.OnPaintBackground(e);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle MyRectangle = new Rectangle(0, 0, ClientSize.Width, ClientSize.Height);
            ELTab MyELTab = this.Parent as ELTab;

            // The styled body is painted only while the parent is an ELTab, using that parent's
            // visual style and scheme. The images are painted in every case, with the background
            // image limited to the clip rectangle.
            if (MyELTab != null)
            {
                if (MyELTab.VisualStyle == TabVisualStyles.Office2007)
                {
                    PBackgroundStyle.PaintOffice2007Background(e.Graphics, MyRectangle, MyELTab.Office2007Scheme, Office2007BackgroundItem.Panel, ControlStates.Normal);
                }
                else
                {
                    if (MyELTab.VisualStyle == TabVisualStyles.Office2003)
                    {
                        PBackgroundStyle.PaintOffice2003(e.Graphics, MyRectangle, MyELTab.Office2003Scheme, ControlStates.Normal);
                    }
                    else
                    {
                        PBackgroundStyle.Paint(e.Graphics, MyRectangle);
                    }
                }
            }

            PBackgroundImageStyle.Paint(e.Graphics, MyRectangle, RightToLeft, e.ClipRectangle);
            PForegroundImageStyle.Paint(e.Graphics, MyRectangle, RightToLeft);

        }

        #endregion

        /// <summary>
        /// Null whenever the parent is not an ELTab.
        /// </summary>
        protected ELTab TabControl
        {
            get
            {
                ELTab MyELTab = this.Parent as ELTab;
                return MyELTab;
            }
        }

        protected internal Rectangle RectangleHeader
        {
            get
            {
                return PRectangleHeader;
            }
            set
            {
                PRectangleHeader = value;
            }
        }

        protected internal Rectangle CaptionDrawRectangle
        {
            get { return PCaptionDrawRectangle; }
            set { PCaptionDrawRectangle = value; }
        }

        protected internal Size MeasuredSize
        {
            get
            {
                return PMeasuredSize;
            }
            set
            {
                PMeasuredSize = value;
            }
        }

        /// <summary>
        /// Sets Bounds to the parent's display rectangle; SetBoundsCore applies the same rectangle
        /// to any other bounds request.
        /// </summary>
        internal void UpdateSize()
        {
            ELTab MyELTab = this.TabControl;
            if (MyELTab != null)
            {
                Rectangle MyRectangle = MyELTab.DisplayRectangle;
                this.Bounds = MyRectangle;
            }
        }

        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
        {
            // While the parent is an ELTab, the requested bounds are ignored and all four values
            // come from its DisplayRectangle, so the page cannot be moved or resized apart from
            // it.
            ELTab MyELTab = this.Parent as ELTab;
            if (MyELTab != null)
            {
                Rectangle MyContainerRectangle = MyELTab.DisplayRectangle;
                base.SetBoundsCore(MyContainerRectangle.X, MyContainerRectangle.Y, MyContainerRectangle.Width, MyContainerRectangle.Height, BoundsSpecified.All);
            }
            else
            {
                base.SetBoundsCore(x, y, width, height, specified);
            }
        }

        /// <summary>
        /// Clears the cached measured size, header rectangle and visible index. It then invalidates
        /// the parent tab control, without its children, so its header is painted again.
        /// </summary>
        protected void ResetSizeCache()
        {
            PMeasuredSize = Size.Empty;
            RectangleHeader = Rectangle.Empty;
            VisibleIndex = -1;
            if (TabControl != null)
            {
                TabControl.Invalidate(false);
            }
        }
    }
}
