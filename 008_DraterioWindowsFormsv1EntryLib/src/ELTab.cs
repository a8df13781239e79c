/*
 * Implements a tab control that owns a collection of pages, lays out their caption headers along
 * one edge, paints those headers and a border, and handles the mouse for selecting a page,
 * scrolling the header strip and closing the selected page. OnPaint rotates an off-screen bitmap
 * so that PaintTabsArea can always lay tabs out along the top. PaintTabsArea calls MeasureTab and
 * PaintTabHeader for each page and records header rectangles, button rectangles and overflow
 * counts, which the mouse handlers read later. TabsOffset is the scroll position shared by the
 * two: the scroll buttons change it, PaintTabsArea lowers it when space frees up, and
 * UpdateTabSelection raises it. Setting SelectedTabPageIndex raises OnSelectedTabPageChanged,
 * which sizes the selected page. The collection's CollectionChanged handler keeps Controls in step
 * with TabPages.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;
using System.Reflection;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.EntryLib.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// Represents a TabControl.
    /// </summary>
    [Designer(typeof(ELTabDesigner))]
    [ToolboxBitmap(typeof(ELTab), "ELTab.ico")]
    [LicenseProvider(typeof(KWF1LicenseProvider))]
    [ToolboxItem(true)]
    public class ELTab : KControlBase
    {
        #region Defaults Area

        /// <summary>
        /// Starting value of TabsHeaderHeight, used until the first paint measures the tabs and
        /// stores the tallest height.
        /// </summary>
        private const int DEF_TABS_AREA_HEIGHT = 24;
        private const int DEF_TABS_AREA_WIDTH = 24;
        /// <summary>
        /// Margin around caption content: added twice to a tab's width and three times to its
        /// height for Rectangle, Round and Chamfer borders, and added to X when PaintTabsArea
        /// stretches a short tab to the strip height.
        /// </summary>
        private const int DEF_TAB_OUTER_MARGIN = 3;
        /// <summary>
        /// Padding for Office, Chrome and other borders; MeasureTab adds this plus 1 to the content
        /// height, so 13 pixels of text become 16.
        /// </summary>
        private const int DEF_TAB_INNER_PADDING = 2;

        #endregion

        #region Protected Fields

        protected ELTabButtonStyle PTabButtonStyle = new ELTabButtonStyle();
        protected ELTabCaptionStyle PTabCaptionStyle = new ELTabCaptionStyle();
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Managed;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Silver;
        protected TabVisualStyles PVisualStyle = TabVisualStyles.Office2007;
        /// <summary>
        /// -1 means nothing is selected; the SelectedTabPage getter returns null for -1 and for any
        /// index at or past Count.
        /// </summary>
        protected int PSelectedTabPageIndex = -1;
        protected SmoothingModes PBorderSmoothingMode = SmoothingModes.AntiAlias;
        /// <summary>
        /// The constructor sets the collection's Parent and subscribes to CollectionChanged, so
        /// adding or removing pages here also adds or removes the matching child controls.
        /// </summary>
        protected ELTabPageCollection PTabPages = new ELTabPageCollection();
        protected Color PBorderColor = SystemColors.ActiveCaption;
        protected TabBorderTypes PBorderType;
        /// <summary>
        /// Cursor for the control outside the scroll and close buttons; OnMouseMove switches
        /// base.Cursor between this and the button style's cursor.
        /// </summary>
        protected Cursor PCursor = Cursors.Default;
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected bool PShowCloseButton;       

        #endregion

        #region Internal Fields

        /// <summary>
        /// Thickness of the header strip along the caption edge, read by GetDisplayRectangle and
        /// GetCaptionAreaRectangle. PaintTabsArea sets it to the tallest tab after laying out and
        /// then calls UpdateTabSelection, so the pages are resized to fit.
        /// </summary>
        internal int TabsHeaderHeight = DEF_TABS_AREA_HEIGHT;
        /// <summary>
        /// Hit rectangles of the close, left and right buttons in client coordinates, produced by
        /// TransformRect in PaintTabsArea; Rectangle.Empty when the button is not drawn, so
        /// Contains is false for every point.
        /// </summary>
        internal Rectangle RectClose = Rectangle.Empty;
        internal Rectangle RectLeft = Rectangle.Empty;
        internal Rectangle RectRight = Rectangle.Empty;

        #endregion

        #region Private Fields

        /// <summary>
        /// Button strip in client coordinates; OnMouseDown does not select a tab for clicks inside
        /// it, even where no button is enabled.
        /// </summary>
        private Rectangle MyButtonsOnlyBounds = Rectangle.Empty;
        /// <summary>
        /// The scroll buttons start Disabled and PaintTabsArea enables them only when tabs overflow
        /// or are skipped; the close button starts Normal.
        /// </summary>
        private ControlStates MyLeftButtonState = ControlStates.Disabled;
        private ControlStates MyRightButtonState = ControlStates.Disabled;
        private ControlStates MyCloseButtonState = ControlStates.Normal;
        private StringFormat formatCaption = null;
        /// <summary>
        /// Number of visible tabs skipped from the start of the strip. The scroll buttons change
        /// it, PaintTabsArea decrements it when the last skipped tab would fit again,
        /// UpdateTabSelection increments it, and closing a tab resets it to 0.
        /// </summary>
        private int TabsOffset = 0;
        /// <summary>
        /// Count of laid-out tabs that run past the space left for tabs, recomputed on every
        /// PaintTabsArea pass; a value above 0 enables the button that scrolls further along the
        /// strip.
        /// </summary>
        private int PartiallyVisibleCount = 0;
        /// <summary>
        /// Count of visible tabs passed over because of TabsOffset in the last layout; a value
        /// above 0 enables the button that scrolls back.
        /// </summary>
        private int SkippedCount = 0;
        /// <summary>
        /// True when PaintTabsArea places tabs from the far end of the strip backwards in rotated
        /// space, so that they read in the right order on screen; it also swaps what the left and
        /// right buttons do in OnMouseUp.
        /// </summary>
        private bool MyInvertOrder = false;

        #endregion

        #region Events

        // fires when about to close a page
        /// <summary>
        /// Occures when the TabPage is about to close.
        /// </summary>
        [Category("Action")]
        [Description("Occures when the TabPage is about to close.")]
        public event ELTabPageClosingEventHandler TabPageClosing;
        // fires when tabpage is closed
        /// <summary>
        /// Occurs when the TabPage is closed.
        /// </summary>
        [Category("Action")]
        [Description("Occurs when the TabPage is closed.")]
        public event ELTabPageClosedEventHandler TabPageClosed;
        // fires when the selectedtabpage changing...
        /// <summary>
        /// Occurs when the selected TabPage is about to change.
        /// </summary>
        [Category("Action")]
        [Description("Occurs when the selected TabPage is about to change.")]
        public event ELSelectedTabPageChangingHandler SelectedTabPageChanging;
        // fires when selectedtabpage has changed ...
        /// <summary>
        /// Occurs when the selected TabPage has changed.
        /// </summary>
        [Category("Action")]
        [Description("Occurs when the selected TabPage has changed.")]
        public event System.EventHandler SelectedTabPageChanged;

        #endregion

        #region BackColor/BackgroundImageLayout/Cursor/Font/ForeColor/Text/BackgroundImage

        /// <summary>
        /// Prohibit Setting BackgroundImageLayout.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override ImageLayout BackgroundImageLayout
        {
            set
            {
                // The value reaches the base unchanged; the attributes above only hide the
                // property from the property grid and from serialization.
                base.BackgroundImageLayout = value;
            }
            get
            {
                return base.BackgroundImageLayout;
            }
        }

        /// <summary>
        /// Prohibit Setting Font.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Font Font
        {
            set
            {
                base.Font = value;
            }
            get
            {
                return base.Font;
            }
        }

        /// <summary>
        /// Prohibit Setting ReadOnly BackColor Property.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Color BackColor
        {
            set
            {
                // Whatever is assigned, the base receives Transparent, and the getter returns
                // Transparent without reading the base.
                base.BackColor = System.Drawing.Color.Transparent;
            }
            get
            {
                return System.Drawing.Color.Transparent;
            }
        }

        /// <summary>
        /// Prohibit Setting Text.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new string Text
        {
            set
            {
                base.Text = value;
            }
            get
            {
                return base.Text;
            }
        }

        /// <summary>
        /// Prohibit Setting BackgroundImage.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Image BackgroundImage
        {
            set
            {
                base.BackgroundImage = value;
            }
            get
            {
                return base.BackgroundImage;
            }
        }

        /// <summary>
        /// Prohibit Setting ForeColor.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new Color ForeColor
        {
            set
            {
                base.ForeColor = value;
            }
            get
            {
                return base.ForeColor;
            }
        }

        /// <summary>
        /// Gets or Sets BackgroundStyle of the Control.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the BackgroundStyle of the control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new PaintStyle BackgroundStyle
        {
            set
            {
                // The Parent link ties the assigned style to this control; a null value throws at
                // the Parent assignment, before anything is repainted.
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                Refresh();
            }
            get
            {
                return PBackgroundStyle;
            }
        }

        /// <summary>
        /// Gets whether the BackgroundStyle property should be serialized.
        /// </summary>
        /// <remarks>
        /// BackgroundStyle property is not serialized if it is in default values.
        /// </remarks>
        /// <returns>Whether the BackgroundStyle property should be serialized.</returns>
        public bool ShouldSerializeBackgroundStyle()
        {
            // Follows the designer's ShouldSerialize naming pattern, so a style still at its
            // defaults is left out of generated code.
            return !PBackgroundStyle.IsDefault;
        }

        /// <summary>
        /// Gets or Sets Cursor Property of the Control.
        /// </summary>
        /// <remarks>
        /// Cursor is used when mouse passes over the Caption area.
        /// </remarks>
        [Category("Appearance")]
        [Description("The cursor that appears when mouse passes over the Caption area.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public new Cursor Cursor
        {
            set
            {
                // Only PCursor changes here; base.Cursor is set from it in OnMouseMove when the
                // pointer is not over an enabled button.
                PCursor = value;
                DoRefresh();
            }
            get
            {
                return PCursor;
            }
        }

        /// <summary>
        /// Gets whether the Cursor should be serialized.
        /// </summary>
        /// <remarks>
        /// Cursor is not serialized if in default values.
        /// </remarks>
        /// <returns>Whether the Cursor property should be serialized.</returns>
        public bool ShouldSerializeCursor()
        {
            // The designer writes the cursor only when it differs from Cursors.Default, the same
            // value ResetCursor restores.
            return !PCursor.Equals(Cursors.Default);
        }

        /// <summary>
        /// Sets the cursor to default.
        /// </summary>
        /// <remarks>
        /// Cursor is used when mouse passes over the Caption area.
        /// </remarks>
        public override void ResetCursor()
        {
            // Goes through the property setter, so the control refreshes as well.
            Cursor = Cursors.Default;
        }

        #endregion

        #region ShowCloseButton/TabPages

        /// <summary>
        /// Gets or Sets whether the TabClose button should be visible or not.
        /// </summary>
        [DefaultValue(false)]
        [Category("Appearance")]
        [Description("Indicates whether the TabClose button should be shown.")]
        public bool ShowCloseButton
        {
            set
            {
                // Also changes the layout: PaintTabsArea reserves 45 pixels for buttons when this
                // is true and 30 when it is false.
                PShowCloseButton = value;
                DoRefresh();
            }
            get
            {
                return PShowCloseButton;
            }
        }

        /// <summary>
        /// Gets the Collection of TabPages.
        /// </summary>
        [Category("Appearance")]
        [Description("Collection of ELTabPages in ELTab control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELTabPageCollection TabPages
        {
            get
            {
                // There is no setter, so the collection created with the field stays the one whose
                // CollectionChanged event the constructor subscribed to.
                return PTabPages;
            }
        }

        /// <summary>
        /// Gets whether the TabPages should be serialized.
        /// </summary>
        /// <remarks>
        /// If the TabPages collection is empty, TabPges property is not serialized.
        /// </remarks>
        /// <returns>Whether the TabPages property should be serialized.</returns>
        public bool ShouldSerializeTabPages()
        {            
            return (PTabPages.Count > 0);
        }

        /// <summary>
        /// Resets the TabPages available in the collection.
        /// </summary>

        public void ResetTabPages()
        {
            // Designer reset hook for TabPages; the collection's Clear decides which change
            // notifications are raised.
            TabPages.Clear();
        }

        #endregion

        #region BorderColor/BorderType/SmoothingMode

        /// <summary>
        /// Gets or Sets the BorderColor of the control.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the Color of the Border to be drawn.")]
        public Color BorderColor
        {
            set
            {
                PBorderColor = value;
                DoRefresh();
            }
            get
            {
                return PBorderColor;
            }
        }

        /// <summary>
        /// Gets whether the BorderColor should be serialized.
        /// </summary>
        /// <remarks>
        /// BorderColor is not serialized if in default values.
        /// </remarks>
        /// <returns>Whether the BorderColor property should be serialized.</returns>
        public bool ShouldSerializeBorderColor()
        {
            return !PBorderColor.Equals(SystemColors.ActiveCaption);
        }

        /// <summary>
        /// Sets the BorderColor of the control to default.
        /// </summary>
        public void ResetBorderColor()
        {
            BorderColor = SystemColors.ActiveCaption;
        }

        /// <summary>
        /// Gets or Sets the Border Type of the control.
        /// </summary>
        [DefaultValue(TabBorderTypes.Solid)]
        [Category("Appearance")]
        [Description("Indicates the BorderType to be used while drawing the Border.")]
        public TabBorderTypes BorderType
        {
            set
            {
                // Dash and Dot set the pen dash style in OnPaint and the header border type in
                // PaintTabHeader; any other value leaves the outer border solid.
                PBorderType = value;
                DoRefresh();
            }
            get
            {
                return PBorderType;
            }
        }

        /// <summary>
        /// Gets or Sets the Border Smoothing of the control.
        /// </summary>
        [DefaultValue(SmoothingModes.AntiAlias)]
        [Category("Appearance")]
        [Description("Indicates the Smoothing to be used while drawing the Border.")]
        public SmoothingModes BorderSmoothingMode
        {
            set
            {
                // Only PaintTabHeader reads this, for the border drawn around each caption.
                PBorderSmoothingMode = value;
                DoRefresh();
            }
            get
            {
                return PBorderSmoothingMode;
            }
        }
        #endregion

        #region Office2003Scheme/Office2007Scheme/VisualStyle

        /// <summary>
        /// Gets or Sets the Office2003Scheme of the control.
        /// </summary>
        [DefaultValue(Office2003Schemes.Managed)]
        [Category("Appearance")]
        [Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        public Office2003Schemes Office2003Scheme
        {
            set
            {
                // Read only on the Office2003 VisualStyle branches of OnPaint and PaintTabHeader;
                // selected Office2003 headers use Office2003Schemes.Normal instead.
                POffice2003Scheme = value;
                DoRefresh();
            }
            get
            {
                return POffice2003Scheme;
            }
        }

        /// <summary>
        /// Gets or Sets the Office2007Scheme of the control.
        /// </summary>
        [DefaultValue(Office2007Schemes.Silver)]
        [Category("Appearance")]
        [Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
        public Office2007Schemes Office2007Scheme
        {
            set
            {
                POffice2007Scheme = value;
                DoRefresh();
            }
            get
            {
                return POffice2007Scheme;
            }
        }
        #endregion

        #region VisualStyle/TabCaptionStyle/TabButtonStyle

        /// <summary>
        /// Gets or Sets the VisualStyle of the control.
        /// </summary>
        [DefaultValue(TabVisualStyles.Office2007)]
        [Category("Appearance")]
        [Description("Indicates the VisualStyle of the Control.")]
        public TabVisualStyles VisualStyle
        {
            set
            {
                // Chooses one of three painting paths throughout: Office2007, Office2003, or any
                // other value, which paints with the plain PaintStyle objects and BorderColor.
                PVisualStyle = value;
                DoRefresh();
            }
            get
            {
                return PVisualStyle;
            }
        }

        /// <summary>
        /// Gets or Sets the TabCaptionStyle of the control.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the CaptionStyle of the TabPages.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELTabCaptionStyle TabCaptionStyle
        {
            set
            {
                PTabCaptionStyle = value;
                // The style's Parent is reset to this control whenever a new instance is assigned.
                PTabCaptionStyle.Parent = this;
                DoRefresh();
            }
            get
            {
                return PTabCaptionStyle;
            }
        }

        /// <summary>
        /// Gets whether the TabCaptionStyle property should be serialized.
        /// </summary>
        /// <remarks>
        /// TabCaptionStyle property is not serialized if it is in default values.
        /// </remarks>
        /// <returns>Whether the TabCaptionStyle property should be serialized.</returns>
        public bool ShouldSerializeTabCaptionStyle()
        {
            return !PTabCaptionStyle.IsDefault;
        }

        /// <summary>
        /// Gets or Sets the TabButtonStyle of the control.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the ButtonStyle of the TabButtons.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELTabButtonStyle TabButtonStyle
        {
            set
            {
                PTabButtonStyle = value;
                PTabButtonStyle.Parent = this;
                DoRefresh();
            }
            get
            {
                return PTabButtonStyle;
            }
        }

        /// <summary>
        /// Gets whether the TabButtonStyle property should be serialized.
        /// </summary>
        /// <remarks>
        /// TabButtonStyle property is not serialized if it is in default values.
        /// </remarks>
        /// <returns>Whether the TabButtonStyle property should be serialized.</returns>
        public bool ShouldSerializeTabButtonStyle()
        {
            return !PTabButtonStyle.IsDefault;
        }
        #endregion

        #region SelectedTabPage/SelectedTabPageIndex

        /// <summary>
        /// Gets or Sets the SelectedTabPage of the control.
        /// </summary>
        [RefreshProperties(RefreshProperties.Repaint)]
        [Category("Behavior")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ELTabPage SelectedTabPage
        {           
            set
            {
                if (value == null)
                    return;
                // Selecting by page goes through the index setter, so the range check and the
                // change notification live in one place.
                int i = PTabPages.IndexOf(value);
                SelectedTabPageIndex = i;                           
            }
            get
            {
                // Guards an index left stale by removals: with index 3 stored and only 2 pages
                // left, the getter returns null instead of throwing.
                if (PSelectedTabPageIndex == -1 || PSelectedTabPageIndex > PTabPages.Count - 1)
                    return null;
                return PTabPages[PSelectedTabPageIndex];
            }
        }

        /// <summary>
        /// Gets or Sets the index of the SelectedTabPage of the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Category("Behavior")]
        [Browsable(false)]
        [Description("Gets or Sets index of the TabPage being selected.")]
        public int SelectedTabPageIndex
        {
            set
            {
                // Valid values run from -1 to Count - 1, so with 3 pages the range is -1 to 2, and
                // with no pages only -1 is accepted.
                if (value < -1 || value >= PTabPages.Count)
                    throw new ArgumentOutOfRangeException("SelectedTabPageIndex", value,
                        "There is no TabPage in the given index.");
                if (PSelectedTabPageIndex != value)
                {
                    PSelectedTabPageIndex = value;
                    // Assigning -1 while pages exist stores the value but raises no change and
                    // does no relayout; with an empty collection it does raise the change.
                    if (value > -1 || PTabPages.Count == 0)
                        OnSelectedTabPageChanged();
                }
            }
            get
            {
                return PSelectedTabPageIndex;
            }
        }

        #endregion

        /// <summary>
        /// Gets the DisplayRectangle of the Control.
        /// </summary>
        public override Rectangle DisplayRectangle
        {
            get
            {
                // GetDisplayRectangle returns the area beside the header strip; shrinking it by
                // one pixel per side keeps pages inside the border. For a 200x150 top-aligned
                // control with a 24-pixel strip, (0,24,200,126) becomes (1,25,198,124).
                Rectangle rect = GetDisplayRectangle();
                rect.Inflate(-1, -1);
                return rect;
            }
        }

        #region Constructor/Dispose/HideTab/ShowTab

        /// <summary>
        /// Represents a TabControl
        /// </summary>
        public ELTab()
        {
            // GetCallingAssembly names the assembly whose code called this constructor, so the
            // license check is skipped when this library creates the control itself.
            if (Assembly.GetCallingAssembly() != typeof(ELTab).Assembly)
            {
                KWF1LicenseProvider.CheckLicense(typeof(ELTab), this);
            }
            // With user painting, all painting in WM_PAINT and double buffering, OnPaintBackground
            // and OnPaint draw everything from one buffered surface.
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);
            formatCaption = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.MeasureTrailingSpaces);
            // Each style object and the page collection get this control as Parent before the
            // CollectionChanged handler is attached.
            PTabButtonStyle.Parent = this;
            PTabCaptionStyle.Parent = this;
            PBackgroundStyle.Parent = this;
            PTabPages.Parent = this;
            // From here on every add or remove in TabPages is mirrored into Controls by
            // PTabPages_CollectionChanged.
            PTabPages.CollectionChanged += 
                new CollectionChangeEventHandler(PTabPages_CollectionChanged);           
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Taking index 0 on every pass avoids enumerating a collection that is shrinking;
                // each page is removed before it is disposed, and the loop ends only when Count
                // reaches 0.
                while (PTabPages.Count > 0)
                {
                    ELTabPage page = PTabPages[0];
                    PTabPages.Remove(page);
                    page.Dispose();
                }
                // The two style objects created in the field initializers are disposed along with
                // the control.
                PTabCaptionStyle.Dispose();
                PTabButtonStyle.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Hides the TabPage specified.
        /// </summary>
        /// <param name="page">The TabPage that is to be hidden.</param>
        public void HideTab(ELTabPage page)
        {
            if (page == null)
                    throw new ArgumentNullException("page");
            if (page.Parent != this)
                    throw new ArgumentException("The page does not belong to the current tab control.", "page");                            
            // Hiding only clears Visible: the page stays in TabPages, PaintTabsArea skips it, and
            // GetVisibleTabPagesCount no longer counts it.
            page.Visible = false;
        }

        /// <summary>
        /// Show the specified page.
        /// </summary>
        /// <param name="page">The page to be shown.</param>
        public void ShowTab(ELTabPage page)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (page.Parent != this)
                throw new ArgumentException("The page does not belong to the current tab control.", "page");
            page.Visible = true;
        }

        #endregion

        #region OnControlRemoved/OnMouseLeave

        /// <summary>
        /// On Control Removed.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected override void OnControlRemoved(ControlEventArgs e)
        {
            base.OnControlRemoved(e);
            // Keeps TabPages in step when a page is removed from Controls directly; the Contains
            // check stops a second removal when the page already left the collection, since
            // PTabPages_CollectionChanged also calls Controls.Remove.
            if ((e.Control is ELTabPage) && e.Control != null)
                if (PTabPages.Contains((ELTabPage)e.Control))
                    PTabPages.Remove((ELTabPage)e.Control);                   
        }

        /// <summary>
        /// On Mouse Leave.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);         
            // When the pointer leaves, any button left Hot or Pressed goes back to Normal and only
            // its rectangle is repainted; disabled buttons stay disabled.
            if (RectLeft != Rectangle.Empty && MyLeftButtonState != ControlStates.Disabled && 
                MyLeftButtonState != ControlStates.Normal)
            {                            
                MyLeftButtonState = ControlStates.Normal;
                base.DoRefresh(RectLeft);
            }
            if (RectRight != Rectangle.Empty && MyRightButtonState != ControlStates.Disabled &&
                MyRightButtonState != ControlStates.Normal)
            {                               
                MyRightButtonState = ControlStates.Normal;
                base.DoRefresh(RectRight);
            }
            if (RectClose != Rectangle.Empty && MyCloseButtonState != ControlStates.Disabled &&
                MyCloseButtonState != ControlStates.Normal)
            {                
                MyCloseButtonState = ControlStates.Normal;
                base.DoRefresh(RectClose);
            }                        
        }

        #endregion

        #region Controls

        /// <summary>
        /// The Controls available in the collection.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new ControlCollection Controls
        {
            get
            {
                return base.Controls;
            }
        }

        #endregion

        #region OnPaintBackground/OnPaint

        /// <summary>
        /// On Paint Background.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
            // The base background is painted only for image backgrounds; every other paint type is
            // drawn by OnPaint through the PaintStyle methods.
            if (PBackgroundStyle.PaintType == PaintTypes.Image)
                base.OnPaintBackground(e);
        }

        /// <summary>
        /// On Paint.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected override void OnPaint(PaintEventArgs e)
        {
            Draterio.Windows.Forms.v1.Common.BorderStyle MyBorderStyle = null;
            Rectangle MyNormalRect;
            Pen MyPen;
            Size ControlSize = base.ClientSize;
            // Tabs are drawn into this off-screen bitmap, one pixel larger than the client area in
            // each direction, which is then copied to the screen in one DrawImageUnscaled call.
            Bitmap MyBackBmp = new Bitmap(ControlSize.Width + 1, base.ClientSize.Height + 1);
            Graphics MyBackBmpG = Graphics.FromImage(MyBackBmp);
            // The clip is set before any transform, so it holds the invalid region in client
            // coordinates.
            MyBackBmpG.SetClip(e.ClipRectangle);
            // Rotates the bitmap so that PaintTabsArea can always lay tabs out along y = 0. For
            // Bottom, a point (x,y) maps to (W-x, H-y): with a 150-pixel height, the strip at y
            // 0..24 lands at 126..150 and the tab order is mirrored, which is why PaintTabsArea
            // inverts the order for Bottom.
            switch (PTabCaptionStyle.CaptionAlignment)
            {
                case TabAlignment.Bottom:
                    MyBackBmpG.TranslateTransform(base.ClientSize.Width, base.ClientSize.Height);
                    MyBackBmpG.RotateTransform(180);
                    break;
                case TabAlignment.Left:
                    // Inside this case only the first half of the condition can hold. With
                    // RightToLeft.No, (x,y) maps to (y, H-x) and the strip sits on the left edge;
                    // with RightToLeft.Yes it maps to (W-y, x) and Left-aligned tabs are drawn on
                    // the right edge.
                    if (base.RightToLeft == RightToLeft.No && 
                        PTabCaptionStyle.CaptionAlignment == TabAlignment.Left || 
                        base.RightToLeft == RightToLeft.Yes && 
                        PTabCaptionStyle.CaptionAlignment == TabAlignment.Right)
                    {
                        MyBackBmpG.TranslateTransform(0, base.ClientSize.Height);
                        MyBackBmpG.RotateTransform(-90);
                    }
                    else
                    {
                        MyBackBmpG.TranslateTransform(base.ClientSize.Width, 0);
                        MyBackBmpG.RotateTransform(90);
                    }
                    break;
                case TabAlignment.Right:
                    // Mirror of the Left case: RightToLeft.Yes rotates by -90 and puts the strip
                    // on the left edge, RightToLeft.No rotates by 90 and puts it on the right
                    // edge.
                    if (base.RightToLeft == RightToLeft.Yes && 
                        PTabCaptionStyle.CaptionAlignment == TabAlignment.Right || 
                        base.RightToLeft == RightToLeft.No && 
                        PTabCaptionStyle.CaptionAlignment == TabAlignment.Left)
                    {
                        MyBackBmpG.TranslateTransform(0, base.ClientSize.Height);
                        MyBackBmpG.RotateTransform(-90);
                    }
                    else
                    {
                        MyBackBmpG.TranslateTransform(base.ClientSize.Width, 0);
                        MyBackBmpG.RotateTransform(90);
                    }
                    break;
            }
            // With no selected page or no visible page, the whole control gets the background;
            // otherwise only the caption strip is painted, since the selected page covers the
            // display rectangle. Either way the tab bitmap is drawn over it afterwards.
            if ((SelectedTabPage == null) || (GetVisibleTabPagesCount() == 0))
            {
                if (PBackgroundStyle.PaintType != PaintTypes.Image)
                {
                    if (PVisualStyle == TabVisualStyles.Office2007)
                        PBackgroundStyle.PaintOffice2007Background(e.Graphics,
                            new Rectangle(0, 0, this.Width, this.Height), POffice2007Scheme, 
                            Office2007BackgroundItem.Normal, ControlStates.Normal);
                    else if (PVisualStyle == TabVisualStyles.Office2003)
                        PBackgroundStyle.PaintOffice2003(e.Graphics, 
                            new Rectangle(0, 0, this.Width, this.Height), POffice2003Scheme,
                            ControlStates.Normal);
                    else
                        PBackgroundStyle.Paint(e.Graphics, new Rectangle(0, 0, this.Width, this.Height));
                }
            }
            else
            {
                if (PBackgroundStyle.PaintType != PaintTypes.Image)
                {
                    Rectangle captionRectangle = GetCaptionAreaRectangle();
                    if (captionRectangle.Width != 0 && captionRectangle.Height != 0)
                    {
                        if (PVisualStyle == TabVisualStyles.Office2007)
                            PBackgroundStyle.PaintOffice2007Background(e.Graphics,
                                captionRectangle, POffice2007Scheme,
                                Office2007BackgroundItem.Normal, ControlStates.Normal);
                        else if (PVisualStyle == TabVisualStyles.Office2003)
                            PBackgroundStyle.PaintOffice2003(e.Graphics, 
                                captionRectangle, POffice2003Scheme, ControlStates.Normal);
                        else
                            PBackgroundStyle.Paint(e.Graphics, captionRectangle);
                    }
                }
            }
            // Layout and header painting run whenever the collection has pages, even when all of
            // them are hidden.
            if (PTabPages.Count > 0)
                PaintTabsArea(MyBackBmpG);
            e.Graphics.DrawImageUnscaled(MyBackBmp, 0, 0, MyBackBmp.Width, MyBackBmp.Height);                            
            // BorderColor is only the starting pen colour: Office2007 uses the scheme's border
            // colour, fetched from a temporary BorderStyle, and Office2003 uses the menu border
            // colour.
            MyPen = new Pen(PBorderColor);            
            if (PVisualStyle == TabVisualStyles.Office2007)
            {
                MyBorderStyle = new Draterio.Windows.Forms.v1.Common.BorderStyle();
                MyPen.Color = MyBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal);
                MyBorderStyle.Dispose();
            }
            else if (PVisualStyle == TabVisualStyles.Office2003)
            {
                MyPen.Color = Office2003Colors.MenuBorder;
            }
            // Solid and any other border type keep the pen's default solid dash style.
            switch (PBorderType)
            {
                case TabBorderTypes.Dash:
                    MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
                    break;
                case TabBorderTypes.Dot:
                    MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
                    break;
            }
            // Reducing width and height by one makes Right and Bottom land on the last pixel row
            // and column inside the control; a 200-pixel width gives Right = 199.
            MyNormalRect = GetDisplayRectangle();
            MyNormalRect.Width = MyNormalRect.Width - 1;
            MyNormalRect.Height = MyNormalRect.Height - 1;
            if ((SelectedTabPage == null) || (GetVisibleTabPagesCount() == 0))
            {
                // With no visible page the border frames the whole control; with visible pages but
                // no selection it frames the display rectangle only.
                if (GetVisibleTabPagesCount() == 0)                
                    e.Graphics.DrawRectangle(MyPen, new Rectangle(0, 0, this.Width - 1, this.Height - 1));                
                else                
                    e.Graphics.DrawRectangle(MyPen, MyNormalRect);                
            }
            else
            {
                // The border is drawn with a gap where the selected tab meets the content.
                // CaptionDrawRectangle is in the rotated strip space, so each case converts its
                // Left and Right edges back to screen positions using the mapping chosen above.
                switch (((TabAlignment)PTabCaptionStyle.CaptionAlignment))
                {
                    case TabAlignment.Left:
                    case TabAlignment.Right:
                        if ((this.RightToLeft == RightToLeft.No && 
                            PTabCaptionStyle.CaptionAlignment == TabAlignment.Left) || 
                            (this.RightToLeft == RightToLeft.Yes &&
                            PTabCaptionStyle.CaptionAlignment == TabAlignment.Right))
                        {
                            // Strip on the left edge, where screen y = H - x. With Bottom = 149
                            // and a caption spanning 10..70, the left side is drawn from 0 to 79
                            // and from 149 to 139, leaving a gap of 79..139.
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Bottom, 
                                MyNormalRect.Right, MyNormalRect.Bottom);
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Right, MyNormalRect.Top, 
                                MyNormalRect.Right, MyNormalRect.Bottom);
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Top, 
                                MyNormalRect.Right, MyNormalRect.Top);
                            if (SelectedTabPage.CaptionDrawRectangle != Rectangle.Empty)
                            {
                                e.Graphics.DrawLine(MyPen, MyNormalRect.Left, 
                                    MyNormalRect.Top, MyNormalRect.Left, 
                                    MyNormalRect.Top + MyNormalRect.Bottom - 
                                    SelectedTabPage.CaptionDrawRectangle.Right);
                                e.Graphics.DrawLine(MyPen, MyNormalRect.Left, 
                                    MyNormalRect.Bottom, MyNormalRect.Left, 
                                    MyNormalRect.Bottom - SelectedTabPage.CaptionDrawRectangle.Left);

                            }
                            else
                            {
                                e.Graphics.DrawLine(MyPen, MyNormalRect.Left, 
                                    MyNormalRect.Top, MyNormalRect.Left, MyNormalRect.Bottom);
                            }
                            
                            break;
                        }
                        // Strip on the right edge, where screen y equals the rotated x, so the
                        // caption's Left and Right are used directly: with a caption spanning
                        // 10..70, the right side is drawn from 0 to 10 and from 149 to 70.
                        e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Bottom, 
                            MyNormalRect.Right, MyNormalRect.Bottom);
                        e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Top, 
                            MyNormalRect.Right, MyNormalRect.Top);
                        e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Top, 
                            MyNormalRect.Left, MyNormalRect.Bottom);
                        if (SelectedTabPage.CaptionDrawRectangle != Rectangle.Empty)
                        {
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Right, 
                                MyNormalRect.Top, MyNormalRect.Right, 
                                SelectedTabPage.CaptionDrawRectangle.Left);
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Right, 
                                MyNormalRect.Bottom, MyNormalRect.Right, 
                                SelectedTabPage.CaptionDrawRectangle.Right);
                        }
                        else
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Right, 
                                MyNormalRect.Top, MyNormalRect.Right, MyNormalRect.Bottom);
                        break;
                    case TabAlignment.Bottom:
                        e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Top, 
                            MyNormalRect.Left, MyNormalRect.Bottom);
                        e.Graphics.DrawLine(MyPen, MyNormalRect.Right, MyNormalRect.Top, 
                            MyNormalRect.Right, MyNormalRect.Bottom);
                        e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Top, 
                            MyNormalRect.Right, MyNormalRect.Top);
                        // Bottom strip, where screen x = W - x: with Right = 199 and a caption
                        // spanning 10..70, the bottom line is drawn over 0..129 and 189..199,
                        // leaving the mirrored gap.
                        if (SelectedTabPage.CaptionDrawRectangle != Rectangle.Empty)
                        {
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Bottom, 
                                MyNormalRect.Left + MyNormalRect.Right - 
                                SelectedTabPage.CaptionDrawRectangle.Right, MyNormalRect.Bottom);
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Right - 
                                SelectedTabPage.CaptionDrawRectangle.Left, 
                                MyNormalRect.Bottom, MyNormalRect.Right, MyNormalRect.Bottom);
                        }
                        else
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Left, 
                                MyNormalRect.Bottom, MyNormalRect.Right, MyNormalRect.Bottom);
                        break;
                    case TabAlignment.Top:
                        e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Top, 
                            MyNormalRect.Left, MyNormalRect.Bottom);
                        e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Bottom, 
                            MyNormalRect.Right, MyNormalRect.Bottom);
                        e.Graphics.DrawLine(MyPen, MyNormalRect.Right, MyNormalRect.Top, 
                            MyNormalRect.Right, MyNormalRect.Bottom);
                        // Top strip with no transform: the top line runs to the caption's bottom
                        // corners, and is horizontal when the caption's bottom equals
                        // TabsHeaderHeight, which the stretching pass in PaintTabsArea provides
                        // for shorter tabs.
                        if (SelectedTabPage.CaptionDrawRectangle != Rectangle.Empty)
                        {
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Top, 
                                SelectedTabPage.CaptionDrawRectangle.Left, 
                                SelectedTabPage.CaptionDrawRectangle.Bottom);
                            e.Graphics.DrawLine(MyPen, SelectedTabPage.CaptionDrawRectangle.Right, 
                                SelectedTabPage.CaptionDrawRectangle.Bottom, MyNormalRect.Right, 
                                MyNormalRect.Top);
                        }
                        else
                            e.Graphics.DrawLine(MyPen, MyNormalRect.Left, MyNormalRect.Top, 
                                MyNormalRect.Right, MyNormalRect.Top);
                        break;
                }
            }
            MyPen.Dispose();
            MyBackBmpG.Dispose();
            MyBackBmp.Dispose();                        
        }

        #endregion

        #region OnMouseMove/OnMouseDown/OnMouseUp/OnRightToLeftChanged/OnResize

        /// <summary>
        /// On MouseMove.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // Each button that is not disabled switches between Hot and Normal as the pointer
            // enters or leaves it, and repaints only when its state actually changes.
            if (MyCloseButtonState != ControlStates.Disabled)
            {
                if (RectClose.Contains(e.X, e.Y))
                {
                    if (MyCloseButtonState != ControlStates.Hot)
                    {                        
                        MyCloseButtonState = ControlStates.Hot;
                        base.DoRefresh(RectClose);
                    }
                }
                else
                {                    
                    if (MyCloseButtonState != ControlStates.Normal)
                    {                        
                        MyCloseButtonState = ControlStates.Normal;
                        base.DoRefresh(RectClose);
                    }
                }
            }
            if (MyLeftButtonState != ControlStates.Disabled)
            {
                if (RectLeft.Contains(e.X, e.Y))
                {
                    if (MyLeftButtonState != ControlStates.Hot)
                    {                        
                        MyLeftButtonState = ControlStates.Hot;
                        base.DoRefresh(RectLeft);
                    }
                }
                else
                {                    
                    if (MyLeftButtonState != ControlStates.Normal)
                    {                        
                        MyLeftButtonState = ControlStates.Normal;
                        base.DoRefresh(RectLeft);
                    }
                }
            }
            if (MyRightButtonState != ControlStates.Disabled)
            {
                if (RectRight.Contains(e.X, e.Y))
                {
                    if (MyRightButtonState != ControlStates.Hot)
                    {                        
                        MyRightButtonState = ControlStates.Hot;
                        base.DoRefresh(RectRight);
                    }
                }
                else
                {                    
                    if (MyRightButtonState != ControlStates.Normal)
                    {                        
                        MyRightButtonState = ControlStates.Normal;
                        base.DoRefresh(RectRight);
                    }
                }
            }
            // Over an enabled button the pointer takes the button style's cursor; everywhere else
            // it takes PCursor.
            if ((RectClose.Contains(e.X, e.Y) && (MyCloseButtonState != ControlStates.Disabled)) ||
                (RectLeft.Contains(e.X, e.Y) && (MyLeftButtonState != ControlStates.Disabled)) ||
                (RectRight.Contains(e.X, e.Y) && (MyRightButtonState != ControlStates.Disabled)))
                base.Cursor = PTabButtonStyle.Cursor;
            else
                base.Cursor = PCursor;
        }

        /// <summary>
        /// On MouseDown.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            // The control takes focus before the base MouseDown event is raised.
            Select();
            base.OnMouseDown(e);
            // A left press on an enabled button only marks it Pressed; the button acts in
            // OnMouseUp.
            if (e.Button == MouseButtons.Left)
            {
                if (RectClose.Contains(e.X, e.Y) && (MyCloseButtonState != ControlStates.Disabled))
                {                    
                    MyCloseButtonState = ControlStates.Pressed;
                    base.DoRefresh(RectClose);
                    return;
                }
                else if (RectLeft.Contains(e.X, e.Y) && (MyLeftButtonState != ControlStates.Disabled))
                {                    
                    MyLeftButtonState = ControlStates.Pressed;
                    base.DoRefresh(RectLeft);
                    return;
                }
                else if (RectRight.Contains(e.X, e.Y) && (MyRightButtonState != ControlStates.Disabled))
                {                    
                    MyRightButtonState = ControlStates.Pressed;
                    base.DoRefresh(RectRight);
                    return;
                }
                else if (!MyButtonsOnlyBounds.Contains(e.X, e.Y))
                {
                    ELTabPage page = GetPageByPoint(new Point(e.X, e.Y));
                    if (page != null && !page.Selected)
                    {
                        // SelectedTabPageChanging handlers receive the current and the new page
                        // and can set Cancel to keep the current selection.
                        ELTabPageChangingEventArgs args = new ELTabPageChangingEventArgs
                            (SelectedTabPage, page, false);                       
                        if (SelectedTabPageChanging != null)
                            SelectedTabPageChanging(this, args);
                        // The change goes through the page's own Selected property rather than
                        // through SelectedTabPageIndex.
                        if (!args.Cancel)                        
                            page.Selected = true;                        
                    }
                }
            }            
        }

        /// <summary>
        /// On MouseUp.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button == MouseButtons.Left)
            {
                // The action depends only on where the button is released, and closing is disabled
                // in the designer.
                if (RectClose.Contains(e.X, e.Y) && 
                    (MyCloseButtonState != ControlStates.Disabled) && !base.DesignMode)
                {                    
                    // The pointer is still over the button, so it returns to Hot rather than
                    // Normal.
                    MyCloseButtonState = ControlStates.Hot;
                    base.DoRefresh(RectClose);
                    if (SelectedTabPage != null)
                    {
                        ELTabPage page = SelectedTabPage;
                        // The args object is only created when TabPageClosing has subscribers; a
                        // handler that sets Cancel stops the close before anything changes.
                        if (TabPageClosing != null)
                        {
                            ELTabPageClosingEventArgs args = new ELTabPageClosingEventArgs(page, false);
                            TabPageClosing(this, args);
                            if (args.Cancel)
                                return;
                        }
                        // Closing hides the selected page rather than removing it, so ShowTab can
                        // bring it back; resetting TabsOffset to 0 scrolls the strip back to its
                        // start.
                        TabsOffset = 0;
                        page.Visible = false;
                        if (TabPageClosed != null)
                        {
                            ELTabPageClosedEventArgs args = new ELTabPageClosedEventArgs(page);
                            TabPageClosed(this, args);
                        }
                    }
                    return;
                }
                // In normal order the left button steps back while tabs are skipped; in inverted
                // order the strip runs the other way, so the same button steps forward while some
                // tab still overflows.
                if (RectLeft.Contains(e.X, e.Y) && (MyLeftButtonState != ControlStates.Disabled))
                {                    
                    MyLeftButtonState = ControlStates.Hot;
                    base.DoRefresh(RectLeft);
                    if (TabsOffset > 0 && !MyInvertOrder)
                    {
                        TabsOffset--;
                        base.DoRefresh(base.ClientRectangle);
                    }
                    else
                    {
                        if (PartiallyVisibleCount > 0 && MyInvertOrder)
                        {
                            TabsOffset++;
                            base.DoRefresh(base.ClientRectangle);
                        }
                    }
                    return;
                }
                // Mirror of the left button: forward while tabs overflow in normal order, back
                // while tabs are skipped in inverted order.
                if (RectRight.Contains(e.X, e.Y) && (MyRightButtonState != ControlStates.Disabled))
                {                    
                    MyRightButtonState = ControlStates.Hot;
                    base.DoRefresh(RectRight);
                    if (PartiallyVisibleCount > 0 && !MyInvertOrder)
                    {
                        TabsOffset++;
                        base.DoRefresh(base.ClientRectangle);
                    }
                    else
                    {
                        if (TabsOffset > 0 && MyInvertOrder)
                        {
                            TabsOffset--;
                            base.DoRefresh(base.ClientRectangle);
                        }
                    }                    
                }
            }
        }

        /// <summary>
        /// On RightToLeftChanged.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected override void OnRightToLeftChanged(EventArgs e)
        {
            base.OnRightToLeftChanged(e);
            // The display rectangle and the strip's side both depend on RightToLeft and on the
            // size, so pages are resized and the control is invalidated.
            UpdateTabSelection(false);
        }

        /// <summary>
        /// On Resize.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            UpdateTabSelection(false);
        }

        #endregion

        #region PaintTabHeader/GetVisibleTabPagesCount

        /// <summary>
        /// Paints the specified TabHeader.
        /// </summary>
        /// <param name="g">Graphics object where to be painted.</param>
        /// <param name="rect">TabHeader Rectangle.</param>
        /// <param name="page">TabPage which owns the TabHeader.</param>
        protected void PaintTabHeader(Graphics g, Rectangle rect, ELTabPage page)
        {
            // Zero-sized headers are skipped, which also avoids creating empty bitmaps below.
            if (rect.Width == 0 || rect.Height == 0)
                return;
            // For borders other than Office and Chrome, unselected tabs sit three pixels lower
            // than the selected one: (10,0,60,24) becomes (10,3,60,21).
            if (!page.Selected && PTabCaptionStyle.BorderStyle != TabCaptionBorderStyles.Office && 
                PTabCaptionStyle.BorderStyle != TabCaptionBorderStyles.Chrome)
            {
                rect.Y += 3;
                rect.Height -= 3;
            }
            // The back bitmap receives the full background fill; FillPath then copies it into the
            // header bitmap through a TextureBrush, clipped to the tab's shape. Both bitmaps share
            // the same size and origin, so the texture lines up.
            Bitmap MyHeaderBitmap = new Bitmap(rect.Width + 1, rect.Height + 1);
            Graphics MyHeaderGraphics = Graphics.FromImage(MyHeaderBitmap);
            Bitmap MyHeaderBackBitmap = new Bitmap(rect.Width + 1, rect.Height + 1);
            Graphics MyHeaderBackGraphics = Graphics.FromImage(MyHeaderBackBitmap);
            // Bounds of the corner used by GetGraphicsPath for the Round and Chamfer shapes.
            Rectangle MyRoundRectangle = new Rectangle(0, 0, 15, 15);
            Rectangle MyGradientRectangle = new Rectangle(0, 1, MyHeaderBitmap.Width, MyHeaderBitmap.Height);
            Draterio.Windows.Forms.v1.Common.BorderStyle MyHeaderBorderStyle = new Draterio.Windows.Forms.v1.Common.BorderStyle();
            // All four corners start square; Round and Chamfer change only the top two, so the
            // bottom edge stays square where it meets the content.
            MyHeaderBorderStyle.BorderShape = new BorderShape(BorderShapes.Square, BorderShapes.Square, 
                BorderShapes.Square, BorderShapes.Square);
            // Clones let the focus style change the selected header's paint and text without
            // altering the shared caption styles; both clones are disposed at the end.
            PaintStyle MyHeaderPaintStyle = (PaintStyle)PTabCaptionStyle.BackgroundStyle.Clone();
            TextStyle MyHeaderTextStyle = (TextStyle)page.CaptionTextStyle.Clone();
            if (page.Selected)
            {
                PTabCaptionStyle.StateStyles.FocusStyle.UpdatePaintStyle(MyHeaderPaintStyle);
                PTabCaptionStyle.StateStyles.FocusStyle.UpdateTextStyle(MyHeaderTextStyle);
            }
            switch (((TabCaptionBorderStyles)PTabCaptionStyle.BorderStyle))
            {
                case TabCaptionBorderStyles.Round:
                    MyHeaderBorderStyle.BorderShape.TopLeft = BorderShapes.RoundCurve;
                    MyHeaderBorderStyle.BorderShape.TopRight = BorderShapes.RoundCurve;
                    break;
                case TabCaptionBorderStyles.Chamfer:
                    MyHeaderBorderStyle.BorderShape.TopLeft = BorderShapes.Chamfer;
                    MyHeaderBorderStyle.BorderShape.TopRight = BorderShapes.Chamfer;
                    break;
            }
            switch (((TabBorderTypes)PBorderType))
            {
                case TabBorderTypes.Solid:
                    MyHeaderBorderStyle.BorderType = BorderTypes.Solid;
                    break;
                case TabBorderTypes.Dot:
                    MyHeaderBorderStyle.BorderType = BorderTypes.Dot;
                    break;
                case TabBorderTypes.Dash:
                    MyHeaderBorderStyle.BorderType = BorderTypes.Dash;
                    break;
            }            
            MyHeaderBorderStyle.SmoothingMode = PBorderSmoothingMode;
            MyHeaderBorderStyle.SolidColor = PBorderColor;
            // The page keeps its shape path, in header-local coordinates, for GetPageByPoint hit
            // testing, so the previous path is disposed before the new one replaces it.
            if (page.MyGraphicsPath != null)
                page.MyGraphicsPath.Dispose();
            if ((TabCaptionBorderStyles)PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Chrome)            
                page.MyGraphicsPath = GetChromeGraphicsPath(MyGradientRectangle);                            
            else if ((TabCaptionBorderStyles)PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Office)            
                page.MyGraphicsPath = GetOfficeGraphicsPath(MyGradientRectangle);                            
            else            
                page.MyGraphicsPath = MyHeaderBorderStyle.GetGraphicsPath(MyGradientRectangle, MyRoundRectangle);            
            // A flashing caption is painted with FlashStyle instead of the normal background,
            // whatever its selection state.
            if (page.MyCaptionFlashState)
            {
                if (PVisualStyle == TabVisualStyles.Office2007)
                {
                    PTabCaptionStyle.FlashStyle.PaintOffice2007BackgroundPath(MyHeaderBackGraphics, MyGradientRectangle,
                    page.MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.HotTracked,
                    ControlStates.Focused, true);
                }
                else if (PVisualStyle == TabVisualStyles.Office2003)
                {
                    PTabCaptionStyle.FlashStyle.PaintOffice2003(MyHeaderBackGraphics,
                    MyGradientRectangle, Office2003Schemes.Normal, ControlStates.Hot);
                }
                else
                {
                    PTabCaptionStyle.FlashStyle.Paint(MyHeaderBackGraphics, MyGradientRectangle);
                }
            }
            else if (PVisualStyle == TabVisualStyles.Office2007)
            {
                if (page.MyTabPageState == ControlStates.Selected)
                {
                    PTabCaptionStyle.BackgroundStyle.PaintOffice2007BackgroundPath(MyHeaderBackGraphics,
                    MyGradientRectangle, page.MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.HotTracked,
                    ControlStates.Normal, true);
                }
                else
                {
                    PTabCaptionStyle.BackgroundStyle.PaintOffice2007BackgroundPath(MyHeaderBackGraphics,
                    MyGradientRectangle, page.MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.Normal,
                    ControlStates.Normal, true);
                }
            }
            else if (PVisualStyle == TabVisualStyles.Office2003)
            {
                // Selected Office2003 headers use Office2003Schemes.Normal; unselected ones use
                // the chosen scheme and the page's own state.
                if (page.MyTabPageState == ControlStates.Selected)
                {
                    PTabCaptionStyle.BackgroundStyle.PaintOffice2003(MyHeaderBackGraphics,
                    MyGradientRectangle, Office2003Schemes.Normal, ControlStates.Normal);
                }
                else
                {
                    PTabCaptionStyle.BackgroundStyle.PaintOffice2003(MyHeaderBackGraphics,
                    MyGradientRectangle, POffice2003Scheme, page.MyTabPageState);
                }
            }
            else
            {
                // Only this branch paints with the clone, so the focus style's paint changes show
                // for the selected page only when VisualStyle is neither Office2007 nor
                // Office2003.
                MyHeaderPaintStyle.Paint(MyHeaderBackGraphics, MyGradientRectangle);
            }
            // The back bitmap fills only the inside of page.MyGraphicsPath; the border is then
            // drawn along the same path.
            TextureBrush MyBgBrush = new TextureBrush(MyHeaderBackBitmap);
            MyHeaderGraphics.FillPath(MyBgBrush, page.MyGraphicsPath);
            if (PVisualStyle == TabVisualStyles.Office2007)
            {
                MyHeaderBorderStyle.PaintOffice2007WithGraphicsPath(MyHeaderGraphics, 
                    page.MyGraphicsPath, POffice2007Scheme, ControlStates.Normal);
            }
            else if (PVisualStyle == TabVisualStyles.Office2003)
            {
                MyHeaderBorderStyle.PaintWithGraphicsPath(MyHeaderGraphics, page.MyGraphicsPath, 
                    MyBgBrush, true, Office2003BorderColors.Black);
            }
            else
            {
                MyHeaderBorderStyle.PaintWithGraphicsPath(MyHeaderGraphics, page.MyGraphicsPath, 
                    MyBgBrush, false, Office2003BorderColors.Black);
            }
            // The content box is inset by two pixels on each side. For an 80x24 header the box
            // starts as (0,1,81,25) and becomes (2,3,77,21); Office then moves it past the slanted
            // edge, to (23,3,56,21) left to right, or to (-3,3,56,21) right to left, since 21 / 4
            // is 5.
            MyGradientRectangle.X += 2;
            MyGradientRectangle.Y += 2;
            MyGradientRectangle.Width -= 4;
            MyGradientRectangle.Height -= 4;
            // The content box is narrowed by the room that the Office and Chrome tab shapes use
            // for their sloped sides.
            if ((TabCaptionBorderStyles)PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Office)
            {
                if (base.RightToLeft == RightToLeft.No)
                {
                    MyGradientRectangle.X += MyGradientRectangle.Height;
                    MyGradientRectangle.Width -= MyGradientRectangle.Height;
                }
                else
                {
                    MyGradientRectangle.Width -= MyGradientRectangle.Height;
                    MyGradientRectangle.X -= MyGradientRectangle.Height / 4;
                }
            }
            else if ((TabCaptionBorderStyles)PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Chrome)
            {
                if (base.RightToLeft == RightToLeft.No)
                {
                    MyGradientRectangle.X += 10;
                    MyGradientRectangle.Width -= 10;
                }
                else
                {
                    MyGradientRectangle.X -= 6;
                    MyGradientRectangle.Width -= 6;
                }
            }
            // Saving the state lets the 180-degree turn apply only to the caption text and image.
            System.Drawing.Drawing2D.GraphicsState MyGraphicsState = MyHeaderGraphics.Save();
            if ((TabAlignment)PTabCaptionStyle.CaptionAlignment == TabAlignment.Bottom)
            {
                System.Drawing.Drawing2D.Matrix MyOriginalMatrix = MyHeaderGraphics.Transform;
                MyHeaderGraphics.TranslateTransform(MyHeaderBitmap.Width, MyHeaderBitmap.Height);
                MyHeaderGraphics.RotateTransform(-180);
                // The whole strip is rotated 180 degrees for Bottom, so the content is turned
                // again to stay upright. No transform was set on this Graphics before, so
                // TransformRect returns the box unchanged, and Office then shifts it left by its
                // height.
                MyGradientRectangle = TransformRect(MyOriginalMatrix, MyGradientRectangle);
                if ((TabCaptionBorderStyles)PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Office)
                    MyGradientRectangle.X -= MyGradientRectangle.Height;
            }
            // Layout of text and image uses the page's own text style; the clone from above is
            // used only to paint the text.
            RelationItemsRectangles MyItemsRect =
                page.CaptionTextStyle.CalculateTextImageItemRectangle(MyHeaderGraphics, page.Text,
                page.CaptionImageStyle.RealImageSize, MyGradientRectangle,
                page.RightToLeft, page.CaptionImageStyle.ImageAlign);
            page.CaptionImageStyle.Paint(MyHeaderGraphics, MyItemsRect.ImageRectangle, base.RightToLeft);
            MyHeaderTextStyle.Paint(MyHeaderGraphics, MyItemsRect.TextRectangle, base.RightToLeft);            
            MyHeaderGraphics.Restore(MyGraphicsState);
            // The finished header is placed at its slot in the rotated strip bitmap.
            g.DrawImageUnscaled(MyHeaderBitmap, rect.X, rect.Y);
            MyHeaderGraphics.Dispose();
            MyHeaderBitmap.Dispose();
            MyHeaderBackGraphics.Dispose();
            MyHeaderBackBitmap.Dispose();
            MyHeaderBorderStyle.Dispose();
            MyHeaderPaintStyle.Dispose();
            MyHeaderTextStyle.Dispose();
            MyBgBrush.Dispose();
        }

        /// <summary>
        /// Gets the GraphicsPath of Office TabCaption.
        /// </summary>
        /// <param name="MyRectangle">Rectangle of the TabCaption.</param>
        /// <returns>Office TabCaption Graphics Path.</returns>
        private GraphicsPath GetOfficeGraphicsPath(Rectangle MyRectangle)
        {
            // Builds a tab with a slanted side and a rounded corner of 9 pixels on the other top
            // corner, mirrored for right-to-left.
            GraphicsPath MyPath = new GraphicsPath();
            int MyArcWidth = 9;
            // The shape starts three pixels before the box so that it reaches the neighbouring
            // tab, which PaintTabsArea overlaps by three quarters of the height.
            MyRectangle.X -= 3;
            if(base.RightToLeft == RightToLeft.Yes)
                MyRectangle.Width += 6;
            if (base.RightToLeft == RightToLeft.Yes)
            {
                MyPath.AddLine(MyRectangle.Right,
                    MyRectangle.Bottom, MyRectangle.Right - MyRectangle.Height - 3,
                    MyRectangle.Top + 3);
                MyPath.AddLine(MyRectangle.Right - MyRectangle.Height - 3, MyRectangle.Top + 3,
                    MyRectangle.Right - MyRectangle.Height - 9, MyRectangle.Top);
                MyPath.AddArc(MyRectangle.Left + 3 + 1, MyRectangle.Top, MyArcWidth,
                    MyArcWidth, 270, -90);
                MyPath.AddLines(new Point[]
				{				
					new Point(MyRectangle.Left + 3 + 1, MyRectangle.Top + MyRectangle.Height - 1), 
					new Point(MyRectangle.Left + 3 + MyRectangle.Width / 2, MyRectangle.Top + MyRectangle.Height - 1)
				});
                MyPath.CloseFigure();
            }
            else
            {
                MyPath.AddLine(MyRectangle.Left,
                    MyRectangle.Bottom, MyRectangle.Height - 3,
                    MyRectangle.Top + 3);
                MyPath.AddLine(MyRectangle.Left + MyRectangle.Height, MyRectangle.Top + 3,
                    MyRectangle.Left + MyRectangle.Height + 6, MyRectangle.Top);
                MyPath.AddArc(MyRectangle.Width - 1 - MyArcWidth, MyRectangle.Top, MyArcWidth,
                    MyArcWidth, 270, 90);
                MyPath.AddLines(new Point[]
				{				
					new Point(MyRectangle.Right + 3 - 1, MyRectangle.Top + MyRectangle.Height - 1), 
					new Point(MyRectangle.Left + MyRectangle.Width / 2, MyRectangle.Top + MyRectangle.Height - 1)
				});
                MyPath.CloseFigure();
            }
            return MyPath;
        }

        /// <summary>
        /// Gets the GraphicsPath of Chrome TabCaption.
        /// </summary>
        /// <param name="MyRectangle">Rectangle of the TabCaption.</param>
        /// <returns>Chrome TabCaption Graphics Path.</returns>
        private GraphicsPath GetChromeGraphicsPath(Rectangle MyRectangle)
        {
            GraphicsPath MyPath = new GraphicsPath();
            // Two cardinal curves with tension 0.2 run from the bottom corners to a top edge inset
            // by 14 pixels, matching the 14 pixels MeasureTab adds and the 12 pixels of overlap in
            // PaintTabsArea.
            int MyOffset = 2;
            MyRectangle.Height -= MyOffset;
            MyRectangle.Height += 1;
            // For (0,1,81,25), the height becomes 24 and Bottom becomes 25, so the left curve
            // passes (0,25), (4,23), (10,3) and (14,1).
            MyPath.AddCurve(new Point[] { new Point(MyRectangle.Left, MyRectangle.Bottom), new Point(MyRectangle.Left +
				MyOffset * 2, MyRectangle.Bottom - MyOffset), new Point(MyRectangle.Left + MyOffset * 5, MyRectangle.Top + MyOffset),
				new Point(MyRectangle.Left + MyOffset * 7, MyRectangle.Top) }, 0.2f);
            MyPath.AddLine(MyRectangle.Left + MyOffset * 7, MyRectangle.Top, MyRectangle.Right - MyOffset * 7, MyRectangle.Top);
            MyPath.AddCurve(new Point[] { new Point(MyRectangle.Right - MyOffset * 7, MyRectangle.Top), new Point(MyRectangle.Right - 
				MyOffset * 5, MyRectangle.Top + MyOffset), new Point(MyRectangle.Right - MyOffset * 2, MyRectangle.Bottom - MyOffset),
				new Point(MyRectangle.Right, MyRectangle.Bottom) }, 0.2f);
            // Closing the figure adds the straight bottom edge from the right bottom corner back
            // to the left one.
            MyPath.CloseFigure();
            return MyPath;
        }

        /// <summary>
        /// Gets the VisiblePageCount of the TabControl.
        /// </summary>
        /// <returns>Number of Visible Tab Pages in the control.</returns>
        internal int GetVisibleTabPagesCount()
        {
            // Counts pages whose Visible is true, giving 0 for an empty collection.
            int MyCount = 0;
            if (PTabPages.Count > 0)            
                for (int i = 0; i < PTabPages.Count; i++)                
                    if (PTabPages[i].Visible)                    
                        MyCount++;                
            return MyCount;
        }

        #endregion

        #region PaintTabsArea/MeasureTab/GetPageByPoint/TransformRect/TransformPoint

        /// <summary>
        /// Paints the Tabs available in the control.
        /// </summary>
        /// <param name="g">Graphics Object where the Tabs are to be painted.</param>
        protected void PaintTabsArea(Graphics g)
        {
            int MyHeight = 0;
            // The combined rules give these results: Top false and Bottom true left to right, Top
            // true and Bottom false right to left, Left true and Right false left to right, Left
            // false and Right true right to left. Under the rotation OnPaint chose, vertical
            // strips then read top-down and horizontal strips follow the reading direction.
            MyInvertOrder = (PTabCaptionStyle.CaptionAlignment == TabAlignment.Left) ||
                (PTabCaptionStyle.CaptionAlignment == TabAlignment.Bottom);
            if ((PTabCaptionStyle.CaptionAlignment == TabAlignment.Top) ||
                (PTabCaptionStyle.CaptionAlignment == TabAlignment.Bottom))
                MyInvertOrder ^= (base.RightToLeft == RightToLeft.Yes);
            if ((PTabCaptionStyle.CaptionAlignment == TabAlignment.Right) && 
                (base.RightToLeft == RightToLeft.Yes))
                MyInvertOrder = true;
            
            if ((PTabCaptionStyle.CaptionAlignment == TabAlignment.Left) && 
                base.RightToLeft == RightToLeft.Yes)
                MyInvertOrder = false;            

            // Length of the strip: client width for Top and Bottom, client height for Left and
            // Right.
            int MyTabsAreaLength = GetTabsAreaLength();

            // Running position along the strip: it moves forward from 0 in normal order and
            // backward from the far end in inverted order.
            int MySelected = MyInvertOrder ? MyTabsAreaLength - 1 : 0;
            RectangleF MyClientRect = (RectangleF)ClientRectangle;
            // Each button takes a 15-pixel slot: close at length - 14, right at length - 29 and
            // left at length - 44, so three slots need 45 pixels and two need 30.
            int MyButtonWidth = 45;
            if (!PShowCloseButton)
                MyButtonWidth = 30;
            // The button strip sits at the far end in normal order and at 0 in inverted order. Its
            // client-space bounds are kept for OnMouseDown, and the clip keeps tabs from painting
            // under the buttons.
            Rectangle MyRectButtons = new Rectangle(MyInvertOrder ? 0 : MyTabsAreaLength - MyButtonWidth, 0, 
                MyButtonWidth, TabsHeaderHeight);
            MyButtonsOnlyBounds = TransformRect(g.Transform, MyRectButtons);
            g.SetClip(MyRectButtons, System.Drawing.Drawing2D.CombineMode.Exclude);

            int MyTabsCounter = 0;
            // MyClientRect, in client coordinates, loses the button width along the strip's axis;
            // its far edge is the limit used for the overflow test.
            if ((PTabCaptionStyle.CaptionAlignment == TabAlignment.Top) ||
                (PTabCaptionStyle.CaptionAlignment == TabAlignment.Bottom))
            {                            
                if (MyInvertOrder)
                    MyClientRect.X += MyButtonWidth;
                
                MyClientRect.Width -= MyButtonWidth;
            }
            else
            {
                if (MyInvertOrder)
                    MyClientRect.Y += MyButtonWidth;
                
                MyClientRect.Height -= MyButtonWidth;
            }
                        
            // Overflow and skip counts are rebuilt from zero on every layout pass.
            PartiallyVisibleCount = 0;
            SkippedCount = 0;
            int MyVisibleCount = 0;
            // Space still free after the placed tabs; the scroll-back test at the end compares it
            // with the width of the last skipped tab.
            int MySumWidth = MyTabsAreaLength - MyButtonWidth;
            // Width of the last tab skipped, since each skipped tab overwrites it.
            int MyFirstTabWidth = -1;
            bool MyFirstTime = true;
            // Layout runs while holding a lock on the collection.
            lock (PTabPages)
            {
                for (int i = 0; i < PTabPages.Count; i++)
                {
                    ELTabPage MyPage = PTabPages[i];
                    // Per-page layout fields are reset on every pass, so hidden, skipped and
                    // overflowing pages keep empty rectangles and are neither painted nor hit.
                    Size MyRectSize = MyPage.MeasuredSize;
                    MyPage.PartiallyVisible = false;
                    MyPage.VisibleIndex = -1;
                    MyPage.RectangleHeader = Rectangle.Empty;
                    MyPage.CaptionDrawRectangle = Rectangle.Empty;
                    // A fixed CaptionSize replaces measuring. Otherwise MeasureTab receives the
                    // tallest height so far, so each tab is at least as tall as those before it;
                    // the earlier, shorter tabs are stretched in the pass after the loop.
                    if (PTabCaptionStyle.CaptionSize != Size.Empty)
                        MyRectSize = PTabCaptionStyle.CaptionSize;
                    else
                        MyRectSize = MeasureTab(g, MyPage, MyHeight);
                    // MyHeight ends as the tallest tab, which becomes TabsHeaderHeight at the end.
                    if (MyHeight < MyRectSize.Height)
                        MyHeight = MyRectSize.Height;
                    
                    if (MyPage.Visible)
                    {
                        // The first TabsOffset visible tabs get no rectangles and count as
                        // skipped.
                        if (MyTabsCounter < TabsOffset)
                        {
                            MyFirstTabWidth = MyRectSize.Width;
                            SkippedCount++;
                            MyTabsCounter++;
                        }
                        else
                        {
                            MyPage.VisibleIndex = MyVisibleCount++;
                            if (MyInvertOrder)
                            {
                                // In inverted order the position moves back before the tab is
                                // placed. From a strip length of 300, the first 80x24 Office tab
                                // goes to 219, and the next goes to 219 - 80 + 18 = 157,
                                // overlapping by 18.
                                MySelected -= MyRectSize.Width;
                                if (PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Office && !MyFirstTime)
                                    MySelected += (MyRectSize.Height / 4) * 3;
                                else
                                    MyFirstTime = false;
                            }
                            // Free space falls by each placed tab's full width, overlaps not
                            // counted.
                            MySumWidth -= MyRectSize.Width;
                            Rectangle MyRect = new Rectangle(MySelected, 0, MyRectSize.Width,
                                MyRectSize.Height);
                            // A tab overflows when its far edge passes the space left for tabs:
                            // with width 300 and 30 for buttons, the limit is 270, so a tab at 200
                            // with width 80, ending at 280, counts as partially visible. Vertical
                            // strips compare Top or Bottom because rotated x runs along the
                            // height.
                            if (MyInvertOrder)
                            {
                                if ((PTabCaptionStyle.CaptionAlignment == TabAlignment.Top) ||
                                    (PTabCaptionStyle.CaptionAlignment == TabAlignment.Bottom))                                
                                    MyPage.PartiallyVisible = !(MyClientRect.Left <= MyRect.Left);                                
                                else                                
                                    MyPage.PartiallyVisible = !(MyClientRect.Top <= MyRect.Left);                                
                            }
                            else
                            {
                                if ((PTabCaptionStyle.CaptionAlignment == TabAlignment.Top) ||
                                    (PTabCaptionStyle.CaptionAlignment == TabAlignment.Bottom))                                
                                    MyPage.PartiallyVisible = !(MyClientRect.Right >= MyRect.Right);                                
                                else                                
                                    MyPage.PartiallyVisible = !(MyClientRect.Bottom >= MyRect.Right);                                
                            }
                            // Only the first overflowing tab still gets a CaptionDrawRectangle and
                            // is painted, cut off by the clip; from the second one on, the count
                            // reaches 2 and the rectangle stays empty.
                            if (MyPage.PartiallyVisible)
                                PartiallyVisibleCount++;
                            // For Bottom strips the painted caption is moved one pixel in rotated
                            // space.
                            if (PartiallyVisibleCount < 2)
                            {
                                if (PTabCaptionStyle.CaptionAlignment == TabAlignment.Bottom)
                                    MyRect.Y += 1;
                               
                                MyPage.CaptionDrawRectangle = MyRect;
                            }
                            // The header is mapped through the current rotation into client
                            // coordinates for hit testing by GetPageByPoint.
                            MyPage.RectangleHeader = TransformRect(g.Transform, MyRect);
                            if (!MyInvertOrder)
                            {
                                MySelected += MyRectSize.Width;
                                if (PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Office)
                                    MySelected -= ((MyRectSize.Height / 4) * 3);
                            }
                            // Chrome tabs overlap by 12 pixels in the direction of travel.
                            if (PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Chrome)
                            {
                                if (!MyInvertOrder)
                                {
                                    MySelected -= 12;
                                }
                                else
                                {
                                    MySelected += 12;
                                }
                            }
                        }
                    }
                }
            }
            // Tabs measured before a taller one are stretched to MyHeight and moved right by the
            // outer margin: with heights 20 then 24, the first becomes 24 tall and starts 3 pixels
            // later.
            foreach (ELTabPage page in PTabPages)
            {
                if (page.CaptionDrawRectangle != Rectangle.Empty)
                {
                    Size pageSize = page.MeasuredSize;
                    if (pageSize.Height < MyHeight)
                    {
                        page.MeasuredSize = new Size(page.MeasuredSize.Width, MyHeight);
                        page.CaptionDrawRectangle = new Rectangle(page.CaptionDrawRectangle.X + DEF_TAB_OUTER_MARGIN,
                            page.CaptionDrawRectangle.Y, page.MeasuredSize.Width, page.MeasuredSize.Height);
                        page.RectangleHeader = page.CaptionDrawRectangle;
                    }
                }
            }
            // Unselected headers are painted from last to first, so earlier tabs cover later ones
            // where they overlap; the selected header is painted last, on top of all.
            for (int i = PTabPages.Count - 1; i > -1; i--)
                if ((PTabPages[i].CaptionDrawRectangle != Rectangle.Empty) && !PTabPages[i].Selected)
                    PaintTabHeader(g, PTabPages[i].CaptionDrawRectangle, PTabPages[i]);            
            // The selected tab is skipped by the loop above and drawn here only if it received a
            // caption rectangle in this layout.
            if (SelectedTabPage != null && (SelectedTabPage.CaptionDrawRectangle != Rectangle.Empty))
                PaintTabHeader(g, SelectedTabPage.CaptionDrawRectangle, SelectedTabPage);            
            // When tabs are skipped and the last skipped one fits in the free space, the strip
            // scrolls back one tab and repaints. With 370 pixels for tabs, 250 used and an
            // 80-pixel skipped tab, TabsOffset falls to 0. The early return skips drawing the
            // buttons on this pass.
            if ((MySumWidth > 0) && (MyTabsCounter > 0) && (MyFirstTabWidth <= MySumWidth))
            {
                TabsOffset--;
                DoRefresh();
                return;
            }            
            // Removing the clip also drops the invalid-region clip set in OnPaint, so the buttons
            // are drawn unclipped.
            g.ResetClip();
            int buttonYOffset = 0;
            // Centres the 14-pixel buttons across the strip: a height of 24 gives an offset of 5.
            if (MyHeight > 14)
                buttonYOffset = (MyHeight - 14) / 2;
            Rectangle MyRectBtn = Rectangle.Empty;
            // The close button is drawn only when enabled and at least one page is visible;
            // otherwise RectClose is emptied, which turns off its hit testing.
            if (PShowCloseButton && GetVisibleTabPagesCount() > 0)
            {
                if (MyInvertOrder)
                    MyRectBtn = new Rectangle(0, buttonYOffset, 14, 14);
                else
                    MyRectBtn = new Rectangle(MyTabsAreaLength - 14, buttonYOffset, 14, 14);
                PTabButtonStyle.DrawButton(g, MyRectBtn, MyCloseButtonState, PVisualStyle, 
                    ELTabButtonTypes.Close, PTabCaptionStyle.CaptionAlignment);
                RectClose = TransformRect(g.Transform, MyRectBtn);
            }
            else            
                RectClose = Rectangle.Empty;            
            // Scroll buttons appear only when some tab overflows or is skipped; otherwise both hit
            // rectangles are emptied.
            if ((PartiallyVisibleCount > 0) || (MyTabsCounter > 0))
            {
                if (MyInvertOrder)
                {
                    if (PShowCloseButton)                    
                        MyRectBtn = new Rectangle(30, buttonYOffset, 14, 14);                    
                    else                    
                        MyRectBtn = new Rectangle(15, buttonYOffset, 14, 14);                    
                }
                else
                {
                    if (PShowCloseButton)
                        MyRectBtn = new Rectangle(MyTabsAreaLength - 29, buttonYOffset, 14, 14);
                    else
                        MyRectBtn = new Rectangle(MyTabsAreaLength - 14, buttonYOffset, 14, 14);
                }
                // In normal order the Right button moves forward, so it is enabled by overflow; in
                // inverted order it is enabled by skipped tabs. Only Disabled and Normal are
                // swapped, so a Hot or Pressed state survives repaints.
                if ((!MyInvertOrder && (PartiallyVisibleCount > 0)) || (SkippedCount > 0) && MyInvertOrder)
                {
                    if (MyRightButtonState == ControlStates.Disabled)                        
                        MyRightButtonState = ControlStates.Normal;                    
                }
                else if (MyRightButtonState != ControlStates.Disabled)                
                    MyRightButtonState = ControlStates.Disabled;                
                PTabButtonStyle.DrawButton(g, MyRectBtn, MyRightButtonState, PVisualStyle,
                    ELTabButtonTypes.Right, PTabCaptionStyle.CaptionAlignment);
                RectRight = TransformRect(g.Transform, MyRectBtn);
                if (MyInvertOrder)
                {
                    if (PShowCloseButton)                    
                        MyRectBtn = new Rectangle(15, buttonYOffset, 14, 14);                    
                    else
                        MyRectBtn = new Rectangle(0, buttonYOffset, 14, 14);
                }
                else
                {
                    if (PShowCloseButton)
                        MyRectBtn = new Rectangle(MyTabsAreaLength - 44, buttonYOffset, 14, 14);
                    else
                        MyRectBtn = new Rectangle(MyTabsAreaLength - 29, buttonYOffset, 14, 14);
                }
                // The Left button uses the opposite conditions: skipped tabs in normal order,
                // overflow in inverted order.
                if ((MyInvertOrder && (PartiallyVisibleCount > 0)) || ((SkippedCount > 0) && !MyInvertOrder))
                {
                    if (MyLeftButtonState == ControlStates.Disabled)                        
                        MyLeftButtonState = ControlStates.Normal;                    
                }
                else if (MyLeftButtonState != ControlStates.Disabled)                
                    MyLeftButtonState = ControlStates.Disabled;                
                PTabButtonStyle.DrawButton(g, MyRectBtn, MyLeftButtonState, PVisualStyle,
                    ELTabButtonTypes.Left, PTabCaptionStyle.CaptionAlignment);
                RectLeft = TransformRect(g.Transform, MyRectBtn);
            }
            else
            {
                RectRight = Rectangle.Empty;
                RectLeft = Rectangle.Empty;
            }
            // A change in the tallest tab changes TabsHeaderHeight; UpdateTabSelection then
            // resizes the pages and invalidates, which paints again with the new height.
            if (MyHeight != TabsHeaderHeight)
            {
                TabsHeaderHeight = MyHeight;
                UpdateTabSelection(false);
            }            
        }

        /// <summary>
        /// Measures a Tab.
        /// </summary>
        /// <param name="g">Graphics object to be measured.</param>
        /// <param name="page">TabPage whose TabHeader is to be measured.</param>
        /// <param name="MyMaxHeight">Maximum height of the TabHeader.</param>
        /// <returns>The Tab Size.</returns>
        protected Size MeasureTab(Graphics g, ELTabPage page, int MyMaxHeight)
        {
            // Starts from the content size of caption text and image. For 50x13 content, a Round
            // tab becomes 57x22, and an Office tab becomes 57+16 = 73 wide and 16 high, raised to
            // the 22-pixel minimum.
            Size MySize = page.CaptionTextStyle.CalculateTextImageContentSize(g,                
                page.CaptionImageStyle.RealImageSize, page.RightToLeft);

            // Adds the outer margin on both sides plus one pixel, 7 in all.
            MySize.Width += (DEF_TAB_OUTER_MARGIN * 2) + 1;
            if (PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Rectangle || 
                PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Round || 
                PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Chamfer)
                MySize.Height += (DEF_TAB_OUTER_MARGIN * 3);
            else
                MySize.Height += (DEF_TAB_INNER_PADDING + 1);
            
            // Tabs are never shorter than the tallest tab measured before them.
            if (MyMaxHeight > MySize.Height)
                MySize.Height = MyMaxHeight;
            
            // Office adds the tab height to the width for its slanted side, using the height
            // before the 22-pixel minimum; Chrome adds 14 for its curves.
            if (PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Office)            
                MySize.Width += (MySize.Height);            
            else if (PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Chrome)            
                MySize.Width += 14;       
         
            // Office and Chrome tabs are at least 22 pixels high.
            if (PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Office || 
                PTabCaptionStyle.BorderStyle == TabCaptionBorderStyles.Chrome)
            {
                if (MySize.Height < 22)                
                    MySize.Height = 22;                
            }
            // The size is stored on the page as well; PaintTabsArea reads and adjusts it in its
            // stretching pass.
            page.MeasuredSize = MySize;
            return MySize;
        }

        /// <summary>
        /// Gets the TabPage in the specified point.
        /// </summary>
        /// <param name="point">Point to be used.</param>
        /// <returns>TabPage if found; otherwise null.</returns>
        /// <remarks>
        /// Gets the TabPage whose TabHeader.RectangleHeader contains the point.
        /// </remarks>
        public ELTabPage GetPageByPoint(Point point)
        {            
            // The selected tab is tested first because it is painted on top, so where tabs overlap
            // the point belongs to it.
            for (int i = 0; i < PTabPages.Count; i++)
            {
                if (PTabPages[i].Selected)
                {
                    Point MyPoint = TransformPoint(point, PTabPages[i].RectangleHeader);
                    // The path is tested only when the rectangle contains the point, so pages with
                    // an empty header never reach MyGraphicsPath; the point is first converted
                    // into the header's local coordinates.
                    if (PTabPages[i].RectangleHeader.Contains(point) && 
                        PTabPages[i].MyGraphicsPath.IsVisible(MyPoint))
                        return (PTabPages[i]);
                    // The search stops at the first selected page whether or not it was hit.
                    break;
                }
            }
            // The other pages are tested in index order, and the first whose rectangle and shape
            // both contain the point wins.
            for (int i = 0; i < PTabPages.Count; i++)
            {
                if (!PTabPages[i].Selected)
                {
                    Point MyPoint = TransformPoint(point, PTabPages[i].RectangleHeader);
                    if (PTabPages[i].RectangleHeader.Contains(point) && 
                        PTabPages[i].MyGraphicsPath.IsVisible(MyPoint))                    
                        return (PTabPages[i]);                    
                }
            }
            return null;
        }       

        /// <summary>
        /// Gets a Point with new Co-Ordinates after calculating TransformOrigin.
        /// </summary>
        /// <param name="MyTransformPoint">Point to be transformed.</param>
        /// <param name="MyHeaderRectangle">Rectangle Header.</param>
        /// <returns>Transformed Point based on TransformOrigin.</returns>
        private Point TransformPoint(Point MyTransformPoint, Rectangle MyHeaderRectangle)
        {
            Point MyPoint = Point.Empty;
            // Undoes OnPaint's rotation for one header. Top subtracts the header's X. Bottom
            // mirrors both axes, so on a 150-pixel-high control a click at y 140 becomes 10. The
            // right-edge strip uses (y - Top, Width - x), and the left-edge strip uses (Bottom -
            // y, x).
            if ((PTabCaptionStyle.CaptionAlignment == TabAlignment.Top))            
                MyPoint = new Point(MyTransformPoint.X - MyHeaderRectangle.X, MyTransformPoint.Y);            
            else if (PTabCaptionStyle.CaptionAlignment == TabAlignment.Bottom)            
                MyPoint = new Point(MyHeaderRectangle.Right - MyTransformPoint.X, 
                    base.Height - MyTransformPoint.Y);            
            else if ((PTabCaptionStyle.CaptionAlignment == TabAlignment.Left && 
                base.RightToLeft == RightToLeft.Yes) || 
                (PTabCaptionStyle.CaptionAlignment == TabAlignment.Right && 
                base.RightToLeft == RightToLeft.No))                
                MyPoint = new Point(MyTransformPoint.Y - MyHeaderRectangle.Top, 
                    base.Width - MyTransformPoint.X);            
            else
                MyPoint = new Point(MyHeaderRectangle.Bottom - MyTransformPoint.Y, MyTransformPoint.X);
            return MyPoint;
        }

        /// <summary>
        /// Gets a Rectangle with new Co-Ordinates after calculating TransformOrigin.
        /// </summary>
        /// <param name="matrix">Matrix object to be used.</param>
        /// <param name="rect">Rectangle to be Transformed.</param>
        /// <returns>Transformed Rectangle based on the Matrix Specified.</returns>
        protected Rectangle TransformRect(System.Drawing.Drawing2D.Matrix matrix, Rectangle rect)
        {            
            if (matrix == null)
                return rect;

            // Only two opposite corners are mapped, which is enough for the 90 and 180 degree
            // turns OnPaint uses; a null matrix returns the rectangle unchanged.
            Point[] points = new Point[2] { new Point(rect.X, rect.Y), new Point(rect.Right, 
                rect.Bottom) };
            matrix.TransformPoints(points);
            // Rotation can swap the corners, so min and max rebuild an upright rectangle. With a
            // -90 turn and a 150-pixel height, (0,0,80,24) maps its corners to (0,150) and
            // (24,70), which gives (0,70,24,80).
            int left = Math.Min(points[0].X, points[1].X);
            int right = Math.Max(points[0].X, points[1].X);
            int top = Math.Min(points[0].Y, points[1].Y);
            int bottom = Math.Max(points[0].Y, points[1].Y);
            return new Rectangle(left, top, right - left, bottom - top);
        }

        #endregion

        #region GetTabsAreaLength/GetDisplayRectangle/GetCaptionAreaRectangle/UpdateTabSelection

        /// <summary>
        /// Gets the available Tabs Area Length.
        /// </summary>
        /// <returns>Length of the Tabs Area.</returns>
        protected int GetTabsAreaLength()
        {
            Size ControlSize = base.ClientSize;
            int MyTabsLength = 0;
            // Any other alignment value gives a length of 0.
            switch (((TabAlignment)PTabCaptionStyle.CaptionAlignment))
            {
                case TabAlignment.Top:
                case TabAlignment.Bottom:
                    MyTabsLength = ControlSize.Width;
                    break;
                case TabAlignment.Left:
                case TabAlignment.Right:
                    MyTabsLength = ControlSize.Height;
                    break;
            }
            return MyTabsLength;
        }

        /// <summary>
        /// Get the Display Rectangle of the Control.
        /// </summary>
        /// <returns>DisplayRectangle of the Control.</returns>
        protected Rectangle GetDisplayRectangle()
        {
            Rectangle MyRect;
            // Unknown alignments fall through to the Top layout.
            switch (((TabAlignment)PTabCaptionStyle.CaptionAlignment))
            {
                case TabAlignment.Top:
                default:
                    MyRect = base.ClientRectangle;
                    MyRect.Y += TabsHeaderHeight;
                    MyRect.Height -= TabsHeaderHeight;
                    break;
                case TabAlignment.Bottom:
                    MyRect = base.ClientRectangle;
                    // The bottom strip takes one pixel less than its height: 150 - (24 - 1) leaves
                    // 127.
                    MyRect.Height -= TabsHeaderHeight - 1;
                    break;
                case TabAlignment.Left:
                case TabAlignment.Right:
                    // Left with RightToLeft.No and Right with RightToLeft.Yes put the strip on the
                    // left edge; the other two combinations put it on the right, matching
                    // OnPaint's rotations.
                    if ((this.RightToLeft == RightToLeft.No && 
                        PTabCaptionStyle.CaptionAlignment == TabAlignment.Left) || 
                        (this.RightToLeft == RightToLeft.Yes && 
                        PTabCaptionStyle.CaptionAlignment == TabAlignment.Right))
                    {
                        MyRect = base.ClientRectangle;
                        MyRect.X += TabsHeaderHeight;
                        MyRect.Width -= TabsHeaderHeight;
                    }
                    else
                    {
                        MyRect = base.ClientRectangle;
                        MyRect.Width -= TabsHeaderHeight - 1;
                    }
                    break;
            }
            return MyRect;
        }

        /// <summary>
        /// Gets the CaptionAreaRectangle of the Control.
        /// </summary>
        /// <returns>CaptionAreaRectangle of the Control.</returns>
        protected Rectangle GetCaptionAreaRectangle()
        {
            Rectangle MyRect = base.ClientRectangle;
            // The strip is one pixel thicker than TabsHeaderHeight, except on Top.
            switch (((TabAlignment)PTabCaptionStyle.CaptionAlignment))
            {
                case TabAlignment.Top:
                    MyRect.Height = TabsHeaderHeight;
                    break;
                case TabAlignment.Bottom:
                    Rectangle MyTemp = base.ClientRectangle;
                    // For a 150-pixel height and a 24-pixel strip, Y = 150 - 24 - 1 = 125 and the
                    // height is 25.
                    MyRect.Y = MyTemp.Bottom - TabsHeaderHeight - 1;
                    MyRect.Height = TabsHeaderHeight + 1;
                    break;
                case TabAlignment.Left:
                case TabAlignment.Right:
                    if ((this.RightToLeft == RightToLeft.No && 
                        PTabCaptionStyle.CaptionAlignment == TabAlignment.Left) || 
                        (this.RightToLeft == RightToLeft.Yes && 
                        PTabCaptionStyle.CaptionAlignment == TabAlignment.Right))
                        MyRect.Width = TabsHeaderHeight + 1;
                    else
                    {
                        // A right-edge strip starts TabsHeaderHeight + 1 pixels from the right.
                        MyRect.X = (base.ClientRectangle.Width - TabsHeaderHeight - 1);
                        MyRect.Width = TabsHeaderHeight + 1;
                    }
                    break;
            }
            return MyRect;
        }

        /// <summary>
        /// Updates the Tab Selection.
        /// </summary>
        /// <param name="uiselected">Whether the Selection is done by the end-user.</param>
        internal void UpdateTabSelection(bool uiselected)
        {            
            // The uiselected argument does not change anything in this method.
            int MyIndex = PSelectedTabPageIndex;

            Rectangle MyRect = DisplayRectangle;
            // The selected page is sized to the display rectangle, made visible even if it was
            // hidden, and brought in front of its siblings.
            if (MyIndex != -1 && MyIndex < this.PTabPages.Count)
            {
                ELTabPage page = this.PTabPages[MyIndex];
                page.Bounds = MyRect;
                page.Visible = true;
                page.BringToFront();
                // A selected tab that overflowed and is not the first shown moves the strip
                // forward by one tab.
                if (page.PartiallyVisible && page.VisibleIndex > 0)
                    TabsOffset++;
            }

            // Every other page gets the same bounds and stays behind the selected page.
            for (int i = 0; i < this.PTabPages.Count; i++)
            {
                if (i != MyIndex)
                    this.PTabPages[i].Bounds = MyRect;
            }
            // Invalidates child controls too, so pages repaint at their new bounds.
            Invalidate(true);            
        }

        /// <summary>
        /// On SelectedTabPageChanged.
        /// </summary>
        protected void OnSelectedTabPageChanged()
        {
            // Pages are laid out before SelectedTabPageChanged is raised, so handlers see the
            // selected page already sized and in front.
            UpdateTabSelection(true);
            if (SelectedTabPageChanged != null)
            {
                SelectedTabPageChanged(this, EventArgs.Empty);
            }
        }

        #endregion

        #region PTabPages_CollectionChanged        

        /// <summary>
        /// On TabPage Collection Changed.
        /// </summary>
        /// <param name="sender">PTabPages Collection.</param>
        /// <param name="e">Event Arguments.</param>
        void PTabPages_CollectionChanged(object sender, CollectionChangeEventArgs e)
        {
            // Additions and removals are mirrored into Controls, and each element is cast to
            // ELTabPage. Any other action only refreshes.
            if (e.Action == CollectionChangeAction.Add)            
                Controls.Add((ELTabPage)e.Element);                    
            else if (e.Action == CollectionChangeAction.Remove)            
                Controls.Remove((ELTabPage)e.Element);    
            // The control refreshes after every collection change, including ones that add or
            // remove no control.
            DoRefresh();                    
        }

        #endregion

        #region Delegates

        /// <summary>
        /// Represents the delegate that handles TabPageClosing.
        /// </summary>
        /// <param name="sender">Event Sender.</param>
        /// <param name="e">Event Arguments.</param>
        public delegate void ELTabPageClosingEventHandler(object sender, 
            ELTabPageClosingEventArgs e);
        /// <summary>
        /// Represents the delegate that handles TabPageClosed.
        /// </summary>
        /// <param name="sender">Event Sender.</param>
        /// <param name="e">Event Arguments.</param>
        public delegate void ELTabPageClosedEventHandler(object sender, 
            ELTabPageClosedEventArgs e);
        /// <summary>
        /// Represents the delegate that handles SelectedTabPageChanging.
        /// </summary>
        /// <param name="sender">Event Sender.</param>
        /// <param name="e">Event Arguments.</param>
        public delegate void ELSelectedTabPageChangingHandler(Object sender,
            ELTabPageChangingEventArgs e);
        #endregion
    }
}
