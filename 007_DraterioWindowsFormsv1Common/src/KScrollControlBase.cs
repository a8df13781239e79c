using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.InteropServices;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Scrollable base control.
    /// </summary>
    public abstract class KScrollControlBase : System.Windows.Forms.Control, IRefreshable, ISupportInitialize
    {
        #region Definitions

        // Background & Image Style
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        /// <summary>
        /// The two style objects are linked back to this control in the constructor, so their own
        /// changes can invalidate it.
        /// </summary>
        protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();

        // Inner ScrollBars
        protected HScrollBar m_hScrollBar = null;
        /// <summary>
        /// Both bars are null until InitializeComponent runs, and nearly every member here uses
        /// them without a null check.
        /// </summary>
        protected VScrollBar m_vScrollBar = null;
        /// <summary>
        /// This only records which bars are wanted; nothing changes on screen until ShowScrollBars
        /// or RePositionScrollBars reads it.
        /// </summary>
        private ScrollBars PScrollBars = ScrollBars.None;

        // Visual Stylish
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.TitleBar;
        /// <summary>
        /// This scheme is used only when PVisualStyle is Office2007; the Office2003 scheme likewise
        /// applies only under Office2003.
        /// </summary>
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.ModernBlue;
        /// <summary>
        /// OnPaintBackground branches on this value, unless the background PaintType is
        /// Transparent, which takes precedence.
        /// </summary>
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;

        // To stop performing DoRefresh() while initializing
        protected bool Initializing = false;

        // Components Container
        private System.ComponentModel.Container components = null;

        #endregion

        #region ISupportInitialize Members

        /// <summary>
        /// Stop performing KScrollControlBase Refresh on Control Initializing.
        /// </summary>
        public void BeginInit()
        {
            // While this flag is set, both DoRefresh overloads do nothing.
            this.Initializing = true;
        }

        /// <summary>
        /// Perform OnFinishingInitialization() & DoRefresh() phases.
        /// </summary>
        public void EndInit()
        {
            // The hook runs while Initializing is still true, so any DoRefresh it triggers is held
            // back until the single refresh below.
            OnFinishingInitialization();

            this.Initializing = false;
            // Exactly one invalidate is issued once the flag is cleared, covering every change
            // made between BeginInit and EndInit.
            this.DoRefresh();
        }

        /// <summary>
        /// Perform Phase 1 Functionality On Finishing The Control Initialization.
        /// </summary>
        protected virtual void OnFinishingInitialization()
        {
        }

        #endregion

        #region IRefreshable Members

        /// <summary>
        /// Performs DoRefresh Functionality.
        /// </summary>
        public virtual void DoRefresh()
        {
            // Passing true also invalidates child controls, so the inner scroll bars repaint along
            // with the control.
            if (!Initializing)
                this.Invalidate(true);
        }

        /// <summary>
        /// Performs DoRefresh Functionality.
        /// </summary>
        /// <param name="RefreshRactangle">Area of Refresh</param>
        public virtual void DoRefresh(Rectangle RefreshRactangle)
        {
            // Only the given area, plus the matching part of any child control, is marked for
            // repaint.
            if (!Initializing)
                this.Invalidate(RefreshRactangle, true);
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Indicates the BackgroundStyle of the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
         Category("Appearance"),
         Description("Indicates the BackgroundStyle of the control.")]
        public PaintStyle BackgroundStyle { get { return PBackgroundStyle; } set { PBackgroundStyle = value; PBackgroundStyle.Parent = this; Refresh(); } }
        /// <summary>
        /// The designer writes the style out only when it differs from its defaults; its content is
        /// serialized rather than the object reference.
        /// </summary>
        public bool ShouldSerializeBackgroundStyle() { return !PBackgroundStyle.IsDefault; }

        /// <summary>
        /// Indicates the BackgroundImageStyle of the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
         Category("Appearance"),
         Description("Indicates the BackgroundImageStyle of the control.")]
        public BackgroundImageStyle BackgroundImageStyle { get { return PBackgroundImageStyle; } set { PBackgroundImageStyle = value; PBackgroundImageStyle.Parent = this; Refresh(); } }
        /// <summary>
        /// The designer writes the image style out only when it differs from its defaults.
        /// </summary>
        public bool ShouldSerializeBackgroundImageStyle() { return !PBackgroundImageStyle.IsDefault; }

        /// <summary>
        /// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
        /// </summary>
        [DefaultValue(Office2003Schemes.TitleBar),
         Category("Appearance"),
         Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        public Office2003Schemes Office2003Scheme { get { return POffice2003Scheme; } set { POffice2003Scheme = value; Refresh(); } }

        /// <summary>
        /// Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.
        /// </summary>
        [DefaultValue(Office2007Schemes.ModernBlue),
         Category("Appearance"),
         Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
        public Office2007Schemes Office2007Scheme { get { return POffice2007Scheme; } set { POffice2007Scheme = value; Refresh(); } }

        /// <summary>
        /// Indicates the VisualStyle of the Control.
        /// </summary>
        [DefaultValue(ControlVisualStyles.Office2007),
         Category("Appearance"),
         Description("Indicates the VisualStyle of the Control.")]
        public ControlVisualStyles VisualStyle { get { return PVisualStyle; } set { PVisualStyle = value; Refresh(); } }

        #endregion

        #region Properties

        #region ScrollBars

        #region Private Properties

        /// <summary>
        /// ScrollBars.
        /// </summary>
        internal ScrollBars ScrollBars { get { return PScrollBars; } set { if (PScrollBars != value) PScrollBars = value; } }

        #endregion

        #region VGen Accessors

        #region Vertical

        #region Maximum

        /// <summary>
        /// Maximum Value For Vertical ScrollBar.
        /// </summary>
        internal int VerticalMaximum
        {
            // Reading this works whether or not the bar is visible; only the Value accessors treat
            // a hidden bar specially.
            [System.Diagnostics.DebuggerStepThrough]
            get { return m_vScrollBar.Maximum; }
            // The value is adjusted before Maximum changes, so the check in the VerticalValue
            // setter is made against the old range, and a result outside it is dropped.
            set
            {
                // Writing the same value again does nothing, including the value adjustment.
                if (m_vScrollBar.Maximum != value)
                {
                    // If the page currently shown would run past the new end, Value is pulled back
                    // so the page ends at the new Maximum. For example, Value 80, LargeChange 30
                    // and new Maximum 99: 80+30 = 110 >= 100, so Value becomes 99-30+1 = 70.
                    if ((VerticalValue + VerticalLargeChange >= (value + 1)) || (VerticalValue + VerticalLargeChange >= (value + 1)))
                        VerticalValue = value - VerticalLargeChange + 1;

                    m_vScrollBar.Maximum = value;
                }
            }
        }

        #endregion

        #region Minimum

        /// <summary>
        /// Vertical ScrollBar Minimum Value.
        /// </summary>
        internal int VerticalMinimum { [System.Diagnostics.DebuggerStepThrough]
        get { return m_vScrollBar.Minimum; } set { if (m_vScrollBar.Minimum != value) m_vScrollBar.Minimum = value; } }

        #endregion

        #region SmallChange

        /// <summary>
        /// Indicates Vertical ScrollBar SmallChange.
        /// </summary>
        internal int VerticalSmallChange { [System.Diagnostics.DebuggerStepThrough]
        get { return m_vScrollBar.SmallChange; } set { if (m_vScrollBar.SmallChange != value) m_vScrollBar.SmallChange = value; } }

        #endregion

        #region LargeChange

        /// <summary>
        /// Vertical ScrollBar LargeChange.
        /// </summary>
        internal int VerticalLargeChange
        {
            // Returns the page size from the bar itself.
            [System.Diagnostics.DebuggerStepThrough]
            get { return m_vScrollBar.LargeChange; }
            // A negative page size is ignored; zero is still accepted.
            set
            {
                if (value < 0)
                    return;

                if (m_vScrollBar.LargeChange != value)
                {
                    // This is the same end-of-range clamp as in VerticalMaximum, but uses the new
                    // page size. For example, Maximum 99, Value 80 and new LargeChange 25: 105 >=
                    // 100, so Value becomes 75.
                    if ((VerticalValue + value >= (VerticalMaximum + 1)) || (VerticalValue + value >= (VerticalMaximum + 1)))
                        VerticalValue = VerticalMaximum - value + 1;

                    // The clamp runs before the bar's LargeChange changes, so the bar never shows
                    // the larger page at the old position.
                    m_vScrollBar.LargeChange = value;
                }
            }
        }

        #endregion

        #region Value

        /// <summary>
        /// Vertical ScrollBar Value.
        /// </summary>
        internal int VerticalValue
        {
            // A hidden bar reports 0, so callers compute offsets as if the content were not
            // scrolled.
            [System.Diagnostics.DebuggerStepThrough]
            get { return (m_vScrollBar.Visible ? m_vScrollBar.Value : 0); }
            // The setter writes to the bar even when it is hidden, so a stored position can differ
            // from the 0 the getter reports.
            set
            {
                // Out-of-range values are silently dropped rather than clamped; for example, with
                // range 0..99, setting 120 leaves Value unchanged.
                if ((value < m_vScrollBar.Minimum) || (value > m_vScrollBar.Maximum))
                    return;

                // Skipping an equal value avoids raising the bar's ValueChanged and, through it,
                // OnValueChanged.
                if (m_vScrollBar.Value != value)
                    m_vScrollBar.Value = value;
            }
        }
        #endregion

        #endregion

        #region Horizontal

        #region Maximum

        /// <summary>
        /// Horizontal ScrollBar Maximum Value.
        /// </summary>
        internal int HorizontalMaximum
        {
            // Returns the horizontal bar's Maximum directly, visible or not.
            [System.Diagnostics.DebuggerStepThrough]
            get { return m_hScrollBar.Maximum; }
            // This mirrors VerticalMaximum for the horizontal bar, and the value is adjusted
            // against the old range before Maximum is written.
            set
            {
                if (m_hScrollBar.Maximum != value)
                {
                    // If Value plus the page reaches past the new Maximum, Value is pulled back so
                    // the page ends at it. For example, Value 50, LargeChange 40 and new Maximum
                    // 79: 90 >= 80, so Value becomes 40.
                    if ((HorizontalValue + HorizontalLargeChange >= (value + 1)) || (HorizontalValue + HorizontalLargeChange >= (value + 1)))
                        HorizontalValue = value - HorizontalLargeChange + 1;

                    // The bar takes the new Maximum only after Value has been adjusted.
                    m_hScrollBar.Maximum = value;
                }
            }
        }
        #endregion

        #region Minimum

        /// <summary>
        /// HorizontalMinimun Value of ScrollBar.
        /// </summary>
        internal int HorizontalMinimun { [System.Diagnostics.DebuggerStepThrough]
        get { return m_hScrollBar.Minimum; } set { if (m_hScrollBar.Minimum != value) m_hScrollBar.Minimum = value; } }

        #endregion

        #region SmallChange

        /// <summary>
        /// Horizontal ScrollBar SmallChange.
        /// </summary>
        internal int HorizontalSmallChange { [System.Diagnostics.DebuggerStepThrough]
        get { return m_hScrollBar.SmallChange; } set { if (m_hScrollBar.SmallChange != value) m_hScrollBar.SmallChange = value; } }

        #endregion

        #region LargeChange

        /// <summary>
        /// Horizontal ScrollBar LargeChange.
        /// </summary>
        internal int HorizontalLargeChange
        {
            // Returns the horizontal page size from the bar itself.
            [System.Diagnostics.DebuggerStepThrough]
            get { return m_hScrollBar.LargeChange; }
            // This mirrors VerticalLargeChange: negative values are ignored, and Value is clamped
            // before the bar takes the new page size.
            set
            {
                // Zero passes this check; only negative values are rejected.
                if (value < 0)
                    return;

                // Writing an unchanged page size does nothing.
                if (m_hScrollBar.LargeChange != value)
                {
                    // For example, Maximum 99, Value 70 and new LargeChange 40: 110 >= 100, so
                    // Value becomes 60.
                    if ((HorizontalValue + value >= (HorizontalMaximum + 1)) || (HorizontalValue + value >= (HorizontalMaximum + 1)))
                        HorizontalValue = HorizontalMaximum - value + 1;

                    // The bar takes the new page size only after Value has been adjusted.
                    m_hScrollBar.LargeChange = value;
                }
            }
        }
        #endregion

        #region Value

        /// <summary>
        /// Value Of Horizontal ScrollBar.
        /// </summary>
        internal int HorizontalValue
        {
            // As with the vertical bar, a hidden horizontal bar reads as 0.
            [System.Diagnostics.DebuggerStepThrough]
            get { return (m_hScrollBar.Visible ? m_hScrollBar.Value : 0); }
            // The range check uses the bar's own Minimum and Maximum; values outside them are
            // ignored rather than clamped.
            set
            {
                // For example, with range 0..50, setting -5 or 60 leaves the position as it was.
                if ((value < m_hScrollBar.Minimum) || (value > m_hScrollBar.Maximum))
                    return;

                // The assignment happens only on an actual change, so the bar's ValueChanged fires
                // only then.
                if (m_hScrollBar.Value != value)
                    m_hScrollBar.Value = value;
            }
        }
        #endregion

        #endregion

        #endregion

        #endregion

        #region Protected Properties

        /// <summary>
        /// Width Of ScrollBars.
        /// </summary>
        protected int ScrollBarsWidth
        {
            // The result is a single bar thickness shared by both bars.
            [System.Diagnostics.DebuggerStepThrough]
            get
            {
                // -1 signals that the vertical bar's width and the horizontal bar's height differ,
                // so there is no single thickness; callers must handle it.
                if (m_vScrollBar.Width != m_hScrollBar.Height)
                    return -1;

                // Both dimensions match here, normally because both come from the system metrics
                // set in the constructor and in RePositionScrollBars.
                return m_vScrollBar.Width;
            }
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets The Container Rectangle.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public virtual Rectangle ContainerRectangle
        {
            // The rectangle is the client area left over after removing any visible bar.
            get
            {
                // The rectangle starts as the whole control in its own coordinates.
                Rectangle PRectangle = new Rectangle(Point.Empty, this.Size);

                // In right-to-left layout the vertical bar sits on the left, so the area is
                // shifted right as well as narrowed. For example, width 200 with a 17-pixel bar
                // gives X 17 and Width 183.
                if (this.RightToLeft == RightToLeft.Yes)
                {
                    // A hidden vertical bar takes no space, even if ScrollBars asks for one.
                    if (m_vScrollBar.Visible)
                    {
                        PRectangle.X += m_vScrollBar.Width;
                        PRectangle.Width -= m_vScrollBar.Width;
                    }
                }
                else
                {
                    // In left-to-right layout the bar is on the right, so only the width shrinks.
                    if (m_vScrollBar.Visible)
                        PRectangle.Width -= m_vScrollBar.Width;
                }

                // The horizontal bar always sits along the bottom, whatever the reading direction.
                if (m_hScrollBar.Visible)
                    PRectangle.Height -= m_hScrollBar.Height;

                // OnPaintBackground draws the background image inside this area, so the image is
                // not placed under the bars.
                return PRectangle;
            }
        }
        #endregion

        #endregion

        #region Constructor

        /// <summary>
        /// KScrollControlBase Constructor.
        /// </summary>
        public KScrollControlBase()
        {
            // Form Designer
            InitializeComponent();

            // Resizing ScrollBars To Fit The System Size
            m_vScrollBar.Width = SystemInformation.VerticalScrollBarWidth;
            // InitializeComponent must already have run here, because it creates both bars.
            m_hScrollBar.Height = SystemInformation.HorizontalScrollBarHeight;

            // ScrollBars Event
            m_vScrollBar.Scroll += new ScrollEventHandler(vScrollBar_Scroll);
            // The bars' Scroll events are turned into this control's Scroll event, tagged with the
            // bar's orientation.
            m_hScrollBar.Scroll += new ScrollEventHandler(hScrollBar_Scroll);

            // Value Changed
            m_vScrollBar.ValueChanged += new EventHandler(m_vScrollBar_ValueChanged);
            // Changes made in code and changes made by the user both reach OnValueChanged through
            // these handlers.
            m_hScrollBar.ValueChanged += new EventHandler(m_hScrollBar_ValueChanged);

            // Stop Steeling Colors From Parent
            SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);

            // Set Parent
            PBackgroundStyle.Parent = this;
            // Linking the default style objects means their changes reach DoRefresh on this
            // control; the property setters link any replacement objects the same way.
            PBackgroundImageStyle.Parent = this;
        }

        #endregion

        #region Destructor

        /// <summary>
        /// Releases The Resources Used By The KScrollControlBase Instance.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // true to release both managed and unmanaged resources; false to release only unmanaged resources.

            // Check That User Has Removed Other Resources From This Control.
            if (disposing && components != null)
                //Releases Components Resource.
                components.Dispose();

            // Base Destructor.
            base.Dispose(disposing);
        }

        #endregion

        #region Initializations

        /// <summary>
        /// Initializing KScrollControlBase Components.
        /// </summary>
        private void InitializeComponent()
        {
            // Suspend Layout
            this.SuspendLayout();
            // Initializing Inner ScrollBars
            m_hScrollBar = new HScrollBar();
            m_vScrollBar = new VScrollBar();

            // To change the VisibleFlag of the controls
            m_vScrollBar.Visible = false;
            m_hScrollBar.Visible = false;
            // Default ScrollBars State
            PScrollBars = ScrollBars.None;

            // Display Inner ScrollBars
            this.Controls.Add(m_hScrollBar);
            this.Controls.Add(m_vScrollBar);

            // Setting Horizontal ScrollBar Name & Location
            m_hScrollBar.Location = new Point(17, 17);
            m_hScrollBar.Name = "hScrollBar";
            m_hScrollBar.TabIndex = 0;

            // Setting Vertical ScrollBar Name & Location
            m_vScrollBar.Location = new Point(124, 17);
            m_vScrollBar.Name = "vScrollBar";
            m_vScrollBar.TabIndex = 0;

            this.ResumeLayout(true);
        }

        #endregion

        #region Events

        /// <summary>
        /// Shows The Control Scroll Bars.
        /// </summary>
        protected virtual void ShowScrollBars()
        {
            // Layout runs before any bar is shown, so a bar never appears at its old bounds.
            // PScrollBars must already hold the wanted state.
            RePositionScrollBars();

            // Each case shows or hides both bars, so a bar left over from an earlier state is
            // hidden.
            switch (PScrollBars)
            {
                // The horizontal bar is shown before the vertical one, and each show runs its own
                // virtual hook.
                case ScrollBars.Both:
                    ShowHorizontalScrollBar();
                    ShowVerticalScrollBar();
                    break;

                case ScrollBars.Horizontal:
                    ShowHorizontalScrollBar();
                    HideVerticalScrollBar();

                    break;

                case ScrollBars.Vertical:
                    ShowVerticalScrollBar();
                    HideHorizontalScrollBar();
                    break;

                // With None, RePositionScrollBars has already left both bars where they were, and
                // both are only hidden here.
                case ScrollBars.None:
                    HideHorizontalScrollBar();
                    HideVerticalScrollBar();
                    break;
            }
        }


        /// <summary>
        /// Subclasses use this hook to react after the vertical bar has become visible; the base
        /// version does nothing.
        /// </summary>
        protected virtual void OnShowVerticalScrollBar()
        {
        }

        protected virtual void OnHideVerticalScrollBar()
        {
        }

        protected virtual void OnShowHorizontalScrollBar()
        {
        }

        protected virtual void OnHideHorizontalScrollBar()
        {
        }

        #endregion

        #region OverRidings

        #region RightToLeft

        protected override void OnRightToLeftChanged(EventArgs e)
        {
            // The base call runs first so that the new RightToLeft value is in effect before the
            // bars are moved to the other side.
            base.OnRightToLeftChanged(e);

            // Only the bounds are recomputed; which bars are visible does not change.
            RePositionScrollBars();
        }

        #endregion

        #region MouseEvents

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            // The base handler runs first, so MouseWheel subscribers see the event before any
            // scrolling.
            base.OnMouseWheel(e);

            // Nothing scrolls when neither bar is visible. When only the horizontal bar shows, the
            // code below still moves the vertical value.
            if ((!m_vScrollBar.Visible) && (!m_hScrollBar.Visible))
                return;

            // Get The Scroll Value
            int PScrollValue = (e.Delta * SystemInformation.MouseWheelScrollLines / 120);

            // Synthesize In The Distance To Scroll
            int PMouseWheelChange = (PScrollValue * 3);

            // A small wheel delta can truncate to 0 (for example Delta 30 with 3 lines gives
            // 90/120 = 0), and nothing is then scrolled.
            if (PMouseWheelChange != 0)
            {
                // A positive delta (wheel away from the user) lowers the value. For example,
                // Maximum 99, LargeChange 10, Value 85 and Delta -120 with 3 lines: the change is
                // 3*3 = -9, and 94 > 88, so Value becomes 90.
                if ((VerticalValue - PMouseWheelChange) > (VerticalMaximum - VerticalLargeChange - 1))
                {
                    VerticalValue = VerticalMaximum - VerticalLargeChange + 1;

                    return;
                }
                else if ((VerticalValue - PMouseWheelChange) < VerticalMinimum)
                {
                    // Scrolling above the start snaps to Minimum instead of being dropped by the
                    // VerticalValue range check.
                    VerticalValue = VerticalMinimum;

                    return;
                }


                // This is reached only when the new position falls between the two limits tested
                // above.
                VerticalValue -= PMouseWheelChange;
            }
        }


        #endregion

        #region Control OverRidings

        /// <summary>
        /// PaintBackground() Function
        /// </summary>
        /// <param name="e">Paint Event Object</param>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
            // Initializing Custom Drawings
            Rectangle PVRectangle = new Rectangle(0, 0, this.Width, this.Height);

            // Check Background ELPaintStyle
            if (PBackgroundStyle.PaintType == PaintTypes.Transparent)
                base.OnPaintBackground(e);
            // Visual Stylish
            else if (PVisualStyle == ControlVisualStyles.Office2007)
                PBackgroundStyle.PaintOffice2007Background(e.Graphics, PVRectangle, POffice2007Scheme, Office2007BackgroundItem.Container, ControlStates.Default);
            else if (PVisualStyle == ControlVisualStyles.Office2003)
                PBackgroundStyle.PaintOffice2003(e.Graphics, PVRectangle, POffice2003Scheme, ControlStates.Default);
            else
                PBackgroundStyle.Paint(e.Graphics, PVRectangle);

            // Drawing Background Image
            PBackgroundImageStyle.Paint(e.Graphics, ContainerRectangle, this.RightToLeft, e.ClipRectangle);
        }

        #endregion

        #endregion

        #region Private Methods

        #region RePositionScrollBars

        /// <summary>
        /// Repositions The Inner ScrollBars.
        /// </summary>
        private void RePositionScrollBars()
        {
            // Fixing ScrollBars Size
            m_vScrollBar.Width = SystemInformation.VerticalScrollBarWidth;
            // The bar thickness is reread from system metrics on every layout, so a changed system
            // setting is picked up the next time the bars are laid out.
            m_hScrollBar.Height = SystemInformation.HorizontalScrollBarHeight;

            switch (PScrollBars)
            {
                // When both bars show, the horizontal bar is shortened by the vertical bar's width
                // and the vertical bar by the horizontal bar's height, leaving the corner
                // uncovered.
                case ScrollBars.Both:
                    // Horizontal
                    if (this.RightToLeft == RightToLeft.Yes)
                    {
                        // The anchors keep the bar at the bottom edge and stretch it across the
                        // width when the control resizes.
                        m_hScrollBar.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
                        // In right-to-left layout the horizontal bar starts after the left-hand
                        // vertical bar. For example, a 200x150 control with 17-pixel bars gives
                        // bounds (17, 133, 183, 17).
                        m_hScrollBar.Bounds = new Rectangle(m_vScrollBar.Width, this.Height - m_hScrollBar.Height, this.Width - m_vScrollBar.Width, m_hScrollBar.Height);

                        // Vertical
                        m_vScrollBar.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left);
                        // The vertical bar sits at the left edge and stops above the horizontal
                        // bar.
                        m_vScrollBar.Bounds = new Rectangle(0, 0, m_vScrollBar.Width, this.Height - m_hScrollBar.Height);
                    }
                    else
                    {
                        // Horizontal
                        m_hScrollBar.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
                        // In left-to-right layout the horizontal bar starts at 0 and stops short
                        // of the right-hand vertical bar.
                        m_hScrollBar.Bounds = new Rectangle(0, this.Height - m_hScrollBar.Height, this.Width - m_vScrollBar.Width, m_hScrollBar.Height);

                        // Vertical
                        m_vScrollBar.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Right);
                        // For example, a 200x150 control with 17-pixel bars gives the vertical bar
                        // bounds (183, 0, 17, 133).
                        m_vScrollBar.Bounds = new Rectangle(this.Width - m_vScrollBar.Width, 0, m_vScrollBar.Width, this.Height - m_hScrollBar.Height);
                    }
                    break;

                // A lone horizontal bar spans the full width in either reading direction.
                case ScrollBars.Horizontal:
                    m_hScrollBar.Anchor = (AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
                    m_hScrollBar.Bounds = new Rectangle(0, this.Height - m_hScrollBar.Height, this.Width, m_hScrollBar.Height);
                    break;

                // A lone vertical bar spans the full height, and its side depends on RightToLeft.
                case ScrollBars.Vertical:
                    if (this.RightToLeft == RightToLeft.Yes)
                    {
                        m_vScrollBar.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left);
                        m_vScrollBar.Bounds = new Rectangle(0, 0, m_vScrollBar.Width, this.Height);
                    }
                    else
                    {
                        m_vScrollBar.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Right);
                        m_vScrollBar.Bounds = new Rectangle(this.Width - m_vScrollBar.Width, 0, m_vScrollBar.Width, this.Height);
                    }
                    break;


            }
        }

        #endregion

        #region Show/Hide Vertical/Horizontal ScrollBar

        /// <summary>
        /// Shows Vertical ScrollBar.
        /// </summary>
        private void ShowVerticalScrollBar()
        {
            // If HorizontalScrollBars is Visible and Vertical ScrollBar is about to be showed, Then We should Fit<->Space For ScrollBar
            if (PScrollBars == ScrollBars.Both)
                m_vScrollBar.Padding = new Padding(0, 0, 0, m_hScrollBar.Height);
            else
                m_vScrollBar.Padding = new Padding(0);

            // Showing Vertical ScrollBar
            m_vScrollBar.Show();

            // Calling Show ScrollBar EventHandler
            OnShowVerticalScrollBar();
        }

        /// <summary>
        /// Hides Vertical ScrollBar.
        /// </summary>
        private void HideVerticalScrollBar()
        {
            // Hides Vertical ScrollBar.
            m_vScrollBar.Hide();

            // Calling Hide ScrollBar EventHandler
            OnHideVerticalScrollBar();
        }

        /// <summary>
        /// Shows Horizontal ScrollBar.
        /// </summary>
        private void ShowHorizontalScrollBar()
        {
            // The horizontal bar needs no padding adjustment; the layout step has already sized it
            // around the vertical bar.
            m_hScrollBar.Show();

            OnShowHorizontalScrollBar();
        }

        /// <summary>
        /// Hides Horizontal ScrollBar.
        /// </summary>
        private void HideHorizontalScrollBar()
        {
            // Hiding it makes HorizontalValue read 0 and removes its strip from
            // ContainerRectangle.
            m_hScrollBar.Hide();

            OnHideHorizontalScrollBar();
        }

        #endregion

        #endregion

        #region Events

        /// <summary>
        /// Raised from both inner bars' Scroll events, carrying the scroll type, new value and
        /// orientation.
        /// </summary>
        public event ScrollBarsEventHandler Scroll;
        /// <summary>
        /// Subclasses can override this to act before or instead of the Scroll subscribers.
        /// </summary>
        protected virtual void OnScroll(ScrollBarsEventArgs e)
        {
            // With no subscribers the event is skipped.
            if (Scroll != null)
                Scroll(this, e);
        }

        /// <summary>
        /// Subclasses override this to react to either bar's Value changing; the base version does
        /// nothing.
        /// </summary>
        protected virtual void OnValueChanged(ScrollOrientation orientation)
        {
        }

        #endregion

        #region ScrollBars Event Handling

        /// <summary>
        /// ScrollBar
        /// </summary>
        private void vScrollBar_Scroll(object sender, ScrollEventArgs e)
        {
            // The bar's NewValue is passed on as it is.
            OnScroll(new ScrollBarsEventArgs(e.Type, e.NewValue, ScrollOrientation.VScroll));
        }

        private void hScrollBar_Scroll(object sender, ScrollEventArgs e)
        {
            // The horizontal bar's scroll is reported with HScroll orientation.
            OnScroll(new ScrollBarsEventArgs(e.Type, e.NewValue, ScrollOrientation.HScroll));
        }

        private void m_vScrollBar_ValueChanged(object sender, EventArgs e)
        {
            // No value is passed along; overrides read VerticalValue, which gives 0 while the bar
            // is hidden.
            OnValueChanged(ScrollOrientation.VScroll);
        }

        private void m_hScrollBar_ValueChanged(object sender, EventArgs e)
        {
            // Overrides read HorizontalValue to get the new position.
            OnValueChanged(ScrollOrientation.HScroll);
        }

        #endregion
    }
}
