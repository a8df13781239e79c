/*
 * Wraps an InnerTimeLineList child control in a panel that draws the container, header and footer.
 * The constructor adds the child with empty bounds. PositionTimeLineList then sizes it into the
 * space left inside the border between header and footer, on each size change and each background
 * paint. Every public property reads or writes the inner list directly, so all the time-line state
 * lives there. The inner list's ValuesChanged is raised again with this panel as sender.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.ListLib.Design;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// A panel with header and footer that holds an InnerTimeLineList: items placed on a time axis
    /// by their start and end, in rows, with selection, moving and resizing. Its properties and the
    /// ValuesChanged event are the inner list's.
    /// </summary>
    [ToolboxItem(true), Designer(typeof(LLTimeLineListDesigner))]
    public class LLTimeLineList : KPanelControlBase
    {
        /// <summary>
        /// Raised only by forwarding the inner list's event; nothing else in this class raises it.
        /// </summary>
        [Category("Action"), Description("Occurs when an item is moved or resized.")]
        public event EventHandler ValuesChanged;

        /// <summary>
        /// Created with the field and kept for the control's whole lifetime; every property below
        /// reads and writes this instance.
        /// </summary>
        internal InnerTimeLineList MyInnerTimeLineList = new InnerTimeLineList();

        public LLTimeLineList()
        {
            ShouldDrawContainerImage = false;
            // Stays empty until the first size change or background paint runs
            // PositionTimeLineList.
            MyInnerTimeLineList.Bounds = Rectangle.Empty;
            Controls.Add(MyInnerTimeLineList);
            // Subscribed once here; without this subscription, ValuesChanged would never fire.
            MyInnerTimeLineList.ValuesChanged += new EventHandler(MyInnerTimeLineList_ValuesChanged);
        }

        private void MyInnerTimeLineList_ValuesChanged(object sender, EventArgs e)
        {
            // The sender is replaced by this panel, so handlers see the public control, and the
            // EventArgs pass through unchanged. The null check skips the call when nothing is
            // subscribed.
            if (ValuesChanged != null)
                ValuesChanged(this, e);
        }

        public override void DoRefresh()
        {
            // Invalidate(true) also invalidates child controls, so style changes made through the
            // pass-through properties repaint the inner list as well.
            Invalidate(true);
        }

        #region Layout

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            // Keeps the inner list fitted to the new size of the panel.
            PositionTimeLineList();
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            base.OnPaintBackground(e);
            // Positioning runs again on background paint, so changes to header or footer
            // visibility or height apply on the next paint even though they raise no size change
            // here.
            PositionTimeLineList();
        }

        /// <summary>The list fills the container inside its border, below the header and above the footer.</summary>
        private void PositionTimeLineList()
        {
            // For example, if the border leaves (1, 1, 298, 198) of a 300 by 200 control, a
            // visible 24-pixel header makes it (1, 25, 298, 174). A visible 20-pixel footer then
            // makes it (1, 25, 298, 154).
            Rectangle r = PContainerStyle.BorderStyle.GetInnerRectangle(new Rectangle(0, 0, Width, Height));
            if (PHeaderStyle.Visible)
            {
                r.Y += PHeaderStyle.Height;
                r.Height -= PHeaderStyle.Height;
            }
            if (PFooterStyle.Visible)
                r.Height -= PFooterStyle.Height;
            // A header and footer taller than the space left would give a negative height, so the
            // height is clamped to zero.
            if (r.Height < 0)
                r.Height = 0;
            // Bounds is set only when it changes because this runs during painting. Reassigning
            // the same bounds on every paint would add needless layout and invalidation work.
            if (!MyInnerTimeLineList.Bounds.Equals(r))
                MyInnerTimeLineList.Bounds = r;
        }

        #endregion

        #region Properties of InnerTimeLineList

        /// <summary>
        /// The style objects are handed through by reference. Content serialization makes the
        /// designer write their inner values instead of assigning a new instance.
        /// </summary>
        [Category("Appearance"), Description("Indicates the Style of the Caption area."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLTimeLineListCaptionStyle CaptionAreaStyle
        {
            get { return MyInnerTimeLineList.CaptionAreaStyle; }
            set { MyInnerTimeLineList.CaptionAreaStyle = value; }
        }

        [Category("Appearance"), Description("Indicates the Style of the Header area."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLTimeLineListHeaderStyle HeaderAreaStyle
        {
            get { return MyInnerTimeLineList.HeaderAreaStyle; }
            set { MyInnerTimeLineList.HeaderAreaStyle = value; }
        }

        [Category("Appearance"), Description("Indicates the Style of the Item."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLTimeLineListItemStyle ItemStyle
        {
            get { return MyInnerTimeLineList.ItemStyle; }
            set { MyInnerTimeLineList.ItemStyle = value; }
        }

        [Category("Data"), Description("Indicates a Collection of LLTimeLineListItems."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLTimeLineListItemCollection Items
        {
            // Read-only: callers change the collection's contents, not the collection itself, and
            // the designer serializes the items as content.
            get { return MyInnerTimeLineList.Items; }
        }

        [Browsable(false)]
        public LLTimeLineListItemCollection SelectedItems
        {
            // Hidden from the property grid and read-only; selection is reached through the inner
            // list.
            get { return MyInnerTimeLineList.SelectedItems; }
        }

        [Category("Appearance"), Description("Indicates the IntervalLineColor of the Caption.")]
        public Color IntervalLineColor
        {
            get { return MyInnerTimeLineList.IntervalLineColor; }
            set { MyInnerTimeLineList.IntervalLineColor = value; }
        }

        /// <summary>
        /// These DefaultValue attributes only tell the designer which value to leave out. They set
        /// nothing, so each must match the inner list's own initial value.
        /// </summary>
        [Category("Appearance"), Description("Indicates the DashStyle of the IntervalLine."), DefaultValue(DashStyle.Dot)]
        public DashStyle IntervalLineDashStyle
        {
            get { return MyInnerTimeLineList.IntervalLineDashStyle; }
            set { MyInnerTimeLineList.IntervalLineDashStyle = value; }
        }

        [Category("Behavior"), Description("Indicates the Visibility of the Interval Line."), DefaultValue(true)]
        public bool IntervalLineVisible
        {
            get { return MyInnerTimeLineList.IntervalLineVisible; }
            set { MyInnerTimeLineList.IntervalLineVisible = value; }
        }

        [Category("Appearance"), Description("Indicates the interval of line to be drawn."), DefaultValue(5)]
        public int LinePerInterval
        {
            get { return MyInnerTimeLineList.LinePerInterval; }
            set { MyInnerTimeLineList.LinePerInterval = value; }
        }

        [Category("Behavior"), Description("Indicates whether multi selection of items is allowed."), DefaultValue(true)]
        public bool AllowMultiSelect
        {
            get { return MyInnerTimeLineList.AllowMultiSelect; }
            set { MyInnerTimeLineList.AllowMultiSelect = value; }
        }

        [Category("Behavior"), Description("Indicates whether reordering of items is allowed."), DefaultValue(false)]
        public bool AllowReOrder
        {
            get { return MyInnerTimeLineList.AllowReOrder; }
            set { MyInnerTimeLineList.AllowReOrder = value; }
        }

        [Category("Behavior"), Description("Indicates height of each item Row."), DefaultValue(24)]
        public int RowHeight
        {
            get { return MyInnerTimeLineList.RowHeight; }
            set { MyInnerTimeLineList.RowHeight = value; }
        }

        /// <summary>
        /// Passed straight through. How Metric, IntervalWidth and LinePerInterval lay out the axis
        /// is decided inside InnerTimeLineList.
        /// </summary>
        [Category("Behavior"), Description("Indicates the metric type to be used."), DefaultValue(TimeLineListMetric.Second)]
        public TimeLineListMetric Metric
        {
            get { return MyInnerTimeLineList.Metric; }
            set { MyInnerTimeLineList.Metric = value; }
        }

        [Category("Data"), Description("Indicates the StartDate.")]
        public DateTime StartDate
        {
            get { return MyInnerTimeLineList.StartDate; }
            // Assigned straight to the inner list; nothing on this side compares it with EndDate.
            set { MyInnerTimeLineList.StartDate = value; }
        }

        [Category("Data"), Description("Indicates the EndDate.")]
        public DateTime EndDate
        {
            get { return MyInnerTimeLineList.EndDate; }
            set { MyInnerTimeLineList.EndDate = value; }
        }

        [Category("Appearance"), Description("Indicates the ImageList to be used by the Items."), DefaultValue(null)]
        public ImageList ImageList
        {
            get { return MyInnerTimeLineList.ImageList; }
            set { MyInnerTimeLineList.ImageList = value; }
        }

        /// <summary>
        /// Because it is Localizable, the designer can keep a separate value for each culture in
        /// resources.
        /// </summary>
        [Category("Appearance"), Description("Indicates the Text top be shown in Header on top of Caption area."), Localizable(true), DefaultValue("Items")]
        public string CaptionHeaderText
        {
            get { return MyInnerTimeLineList.CaptionHeaderText; }
            set { MyInnerTimeLineList.CaptionHeaderText = value; }
        }

        [Category("Appearance"), Description("Indicates the Width of Interval in Pixels."), DefaultValue(10)]
        public int IntervalWidth
        {
            get { return MyInnerTimeLineList.IntervalWidth; }
            set { MyInnerTimeLineList.IntervalWidth = value; }
        }

        [Category("Behavior"), Description("Indicates the minimum interval value the items can be."), DefaultValue(1)]
        public int ItemMinInterval
        {
            get { return MyInnerTimeLineList.ItemMinInterval; }
            set { MyInnerTimeLineList.ItemMinInterval = value; }
        }

        [Category("Behavior"), Description("Indicates the maximum interval value the items can be, 0 means there is no limit."), DefaultValue(0)]
        public int ItemMaxInterval
        {
            // Like every setter here, this one does no range check on this side; the inner list
            // receives the raw value.
            get { return MyInnerTimeLineList.ItemMaxInterval; }
            set { MyInnerTimeLineList.ItemMaxInterval = value; }
        }

        #endregion
    }
}
