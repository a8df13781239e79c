/*
 * Extends DataGridView with styled painting and per-column value filters. Painting goes through
 * PaintBackground, OnRowPrePaint, which draws selection and hot-track once across a row, and
 * OnCellPainting, which draws headers, frozen cells and filter arrows; each branches on
 * VisualStyle, and Standard falls back to the base painting. Filters live in a dictionary keyed by
 * column: a left click on a header's arrow opens a drop-down whose OK replaces that column's
 * values, and FilterColumns, rerun after binding and sorting while any filter exists, hides the
 * rows that don't match. Style properties can be loaded from and saved to XML. Several handlers
 * set Mono's private first-column field so horizontal scrolling and painting stay in range.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// A DataGridView drawn in Office 2003/2007 or custom styles: background and background image,
    /// frozen-column background, styled column headers, rounded selection and hot-track rows. Each
    /// column header carries a filter button that drops down LLRichDataGridViewFilterControl; the
    /// chosen values hide every row whose cell holds another value. The rich columns of this library
    /// raise their cell button events through it.
    /// </summary>
    [ToolboxItem(true)]
    public class LLRichDataGridView : DataGridView, IRefreshable, IStyleManager, IXMLSerializable
    {
        /// <summary>Width of the filter button at the right of a column header.</summary>
        private const int FilterButtonWidth = 14;

        [Category("Action"), Description("Occurs when a cell button of a rich column is clicked.")]
        public event LLRichDataGridViewCellButtonClickEventHandler CellButtonClick;

        [Category("Action"), Description("Occurs before the drop-down of a cell button opens.")]
        public event LLRichDataGridViewCellButtonDropDownEventHandler DroppingDown;

        [Category("Action"), Description("Occurs after the drop-down of a cell button closed.")]
        public event LLRichDataGridViewCellButtonDropDownEventHandler DropDownClosed;

        /// <summary>
        /// Raised only from FilterControl_OkClicked, so assigning a filter in code does not raise
        /// it.
        /// </summary>
        [Category("Action"), Description("Occurs when the filter of a column changed through its filter drop-down.")]
        public event LLRichDataGridViewFilterChangedEventHandler FilterChanged;

        /// <summary>
        /// Kept so the StyleManager setter can leave the previous manager before joining a new one.
        /// </summary>
        private KStyleManager PStyleManager;
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
        protected PaintStyle PFrozenBackgroundStyle = new PaintStyle();
        protected LLRichDataGridViewSelectionStyles PSelectionStyle = new LLRichDataGridViewSelectionStyles();
        protected LLRichDataGridViewHeaderStyle PHeaderStyle = new LLRichDataGridViewHeaderStyle();
        protected LLRichDataGridViewFilterDropDownStyle PFilterDropDownStyle = new LLRichDataGridViewFilterDropDownStyle();
        protected DataGridViewVisualStyles PVisualStyle = DataGridViewVisualStyles.Office2007;
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Blue;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;
        protected bool PHotTrack = true;
        protected bool PAllowFilter = true;

        /// <summary>
        /// Created lazily by GetFilter and dropped in OnColumnRemoved; FilterColumns also skips any
        /// entry whose column no longer belongs to this grid.
        /// </summary>
        private readonly Dictionary<DataGridViewColumn, LLRichDataGridViewFilter> Filters = new Dictionary<DataGridViewColumn, LLRichDataGridViewFilter>();
        /// <summary>
        /// At most one drop-down is open, since ShowFilterDropDown closes the previous one before
        /// making a new one.
        /// </summary>
        private KDropDownContainer MyFilterDropDown;
        /// <summary>
        /// Cleared together with MyFilterDropDown, and only when the drop-down that closes is the
        /// one holding this control.
        /// </summary>
        internal LLRichDataGridViewFilterControl MyFilterControl;
        /// <summary>
        /// -1 means no row; entering a column header also gives -1, since OnCellMouseEnter passes
        /// the cell's RowIndex.
        /// </summary>
        private int HotRow = -1;

        public LLRichDataGridView()
        {
            // UserPaint with double buffering paints the grid off-screen, and ResizeRedraw
            // repaints all of it on resize so the background style is redrawn at the new size.
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            PBackgroundStyle.Parent = this;
            PBackgroundImageStyle.Parent = this;
            PFrozenBackgroundStyle.Parent = this;
            PSelectionStyle.Parent = this;
            PHeaderStyle.Parent = this;
            PFilterDropDownStyle.Parent = this;
            // By default the background is solid window colour and frozen cells are transparent,
            // so frozen columns look like the rest until FrozenBackgroundStyle is set.
            PBackgroundStyle.PaintType = PaintTypes.Solid;
            PBackgroundStyle.SolidColor = SystemColors.Window;
            PFrozenBackgroundStyle.PaintType = PaintTypes.Transparent;
            GridColor = Color.LightGray;
            // Selected text stays ControlText because the selection look drawn in OnRowPrePaint
            // replaces the system highlight behind it.
            DefaultCellStyle.SelectionForeColor = SystemColors.ControlText;
            // The handler returns at once on runtimes where Mono's first-column field was not
            // found.
            HorizontalScrollBar.Scroll += HorizontalScrollBarScroll;
        }

        #region IRefreshable, ISupportInitialize

        public void DoRefresh()
        {
            // Passing true also invalidates child controls, such as an editing control.
            Invalidate(true);
        }

        public void DoRefresh(Rectangle RefreshRactangle)
        {
            Invalidate(RefreshRactangle, true);
        }

        /// <summary>DataGridView's ISupportInitialize.BeginInit, callable on the grid itself.</summary>
        public void BeginInit()
        {
            ((ISupportInitialize)this).BeginInit();
        }

        public void EndInit()
        {
            ((ISupportInitialize)this).EndInit();
        }

        #endregion

        #region IStyleManager, IXMLSerializable

        [Category("Style Manager"), Description("Indicates the KStyleManager who manages the style of this control/component."), DefaultValue(null)]
        public KStyleManager StyleManager
        {
            get { return PStyleManager; }
            set
            {
                // Leaving the old manager before joining the new one keeps the grid registered
                // with at most one manager; null only leaves the current one.
                if (PStyleManager != null)
                    PStyleManager.ExcludeClass(this);
                PStyleManager = value;
                if (PStyleManager != null)
                    PStyleManager.IncludeClass(this);
            }
        }

        /// <summary>The LoadStyle overloads ignore a file or XML that can't be read, as the other controls do.</summary>
        private void LoadStyle(Action<XmlDocument> load)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                // A null XmlResolver keeps loading from fetching external DTDs or entities.
                MyXmlDocument.XmlResolver = null;
                load(MyXmlDocument);
                // The first Class element whose Type is this grid's full type name is used, looked
                // for under a KWFControlStyle root and then under a Style root; with neither match
                // the grid is left unchanged.
                XmlNodeList NodeSet = MyXmlDocument.SelectNodes("/KWFControlStyle/Class[@Type='" + GetType().FullName + "']");
                if (NodeSet.Count == 0)
                    NodeSet = MyXmlDocument.SelectNodes("/Style/Class[@Type='" + GetType().FullName + "']");
                if (NodeSet.Count > 0)
                {
                    // The property writes are bracketed by BeginInit and EndInit, so the grid
                    // treats them as initialization.
                    BeginInit();
                    Common.XmlSerializer.DeSerializeObjectFromXML(this, (XmlElement)NodeSet[0]);
                    EndInit();
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Each overload only chooses the source passed to XmlDocument.Load; reading and applying
        /// are shared.
        /// </summary>
        public void LoadStyle(string fileName) { LoadStyle(d => d.Load(fileName)); }
        public void LoadStyle(XmlReader xmlReader) { LoadStyle(d => d.Load(xmlReader)); }
        public void LoadStyle(TextReader textReader) { LoadStyle(d => d.Load(textReader)); }
        public void LoadStyle(Stream stream) { LoadStyle(d => d.Load(stream)); }

        /// <summary>
        /// Builds a new document from the grid's current properties on every call, which each
        /// SaveStyle overload writes to its own target.
        /// </summary>
        private XmlDocument StyleDocument()
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            return MyXmlDocument;
        }

        public void SaveStyle(string fileName) { StyleDocument().Save(fileName); }
        public void SaveStyle(XmlWriter xmlWriter) { StyleDocument().Save(xmlWriter); }
        public void SaveStyle(TextWriter textWriter) { StyleDocument().Save(textWriter); }
        public void SaveStyle(Stream stream) { StyleDocument().Save(stream); }

        #endregion

        #region Style properties

        [Category("Style"), Description("Indicates the BackgroundStyle of the control."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get { return PBackgroundStyle; }
            // Refresh repaints at once instead of only queueing an invalidation.
            set { PBackgroundStyle = value; PBackgroundStyle.Parent = this; Refresh(); }
        }

        public bool ShouldSerializeBackgroundStyle() { return !PBackgroundStyle.IsDefault; }

        [Category("Style"), Description("Indicates the BackgroundImageStyle of the control."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BackgroundImageStyle BackgroundImageStyle
        {
            get { return PBackgroundImageStyle; }
            set { PBackgroundImageStyle = value; PBackgroundImageStyle.Parent = this; Refresh(); }
        }

        public bool ShouldSerializeBackgroundImageStyle() { return !PBackgroundImageStyle.IsDefault; }

        [Category("Style"), Description("Indicates the background of the cells in frozen columns."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle FrozenBackgroundStyle
        {
            get { return PFrozenBackgroundStyle; }
            set { PFrozenBackgroundStyle = value; PFrozenBackgroundStyle.Parent = this; Refresh(); }
        }

        public bool ShouldSerializeFrozenBackgroundStyle() { return !PFrozenBackgroundStyle.IsDefault; }

        [Category("Style"), Description("Indicates the look of the selected and the hot-tracked rows."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLRichDataGridViewSelectionStyles SelectionStyle
        {
            get { return PSelectionStyle; }
            set { PSelectionStyle = value; PSelectionStyle.Parent = this; Refresh(); }
        }

        public bool ShouldSerializeSelectionStyle() { return !PSelectionStyle.IsDefault; }

        [Category("Style"), Description("Indicates the HeaderStyle of the control."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLRichDataGridViewHeaderStyle HeaderStyle
        {
            get { return PHeaderStyle; }
            set { PHeaderStyle = value; PHeaderStyle.Parent = this; Refresh(); }
        }

        public bool ShouldSerializeHeaderStyle() { return !PHeaderStyle.IsDefault; }

        [Category("Filter"), Description("Indicates the texts and the look of the filter drop-down."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLRichDataGridViewFilterDropDownStyle FilterDropDownStyle
        {
            get { return PFilterDropDownStyle; }
            // No repaint: this style is read only when ShowFilterDropDown builds a drop-down.
            set { PFilterDropDownStyle = value; PFilterDropDownStyle.Parent = this; }
        }

        public bool ShouldSerializeFilterDropDownStyle() { return !PFilterDropDownStyle.IsDefault; }

        [Category("Style"), Description("Indicates the Visual Style of the control."), DefaultValue(DataGridViewVisualStyles.Office2007)]
        public DataGridViewVisualStyles VisualStyle
        {
            get { return PVisualStyle; }
            set { PVisualStyle = value; DoRefresh(); }
        }

        [Category("Style"), Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003."), DefaultValue(Office2003Schemes.Blue)]
        public Office2003Schemes Office2003Scheme
        {
            get { return POffice2003Scheme; }
            set { POffice2003Scheme = value; DoRefresh(); }
        }

        [Category("Style"), Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007."), DefaultValue(Office2007Schemes.Blue)]
        public Office2007Schemes Office2007Scheme
        {
            get { return POffice2007Scheme; }
            set { POffice2007Scheme = value; DoRefresh(); }
        }

        [Category("Behavior"), Description("Indicates whether the row under the mouse is drawn with the HotTrackStyle."), DefaultValue(true)]
        public bool HotTrack
        {
            get { return PHotTrack; }
            set { PHotTrack = value; DoRefresh(); }
        }

        #endregion

        #region Filter

        [Category("Filter"), Description("Indicates whether the column headers offer a filter drop-down."), DefaultValue(true)]
        public bool AllowFilter
        {
            get { return PAllowFilter; }
            // Turning filtering off reruns FilterColumns, which then shows every row; the stored
            // filters are kept and come back into force when it is turned on again.
            set { PAllowFilter = value; FilterColumns(); DoRefresh(); }
        }

        /// <summary>The filter of the column, made on first use.</summary>
        public LLRichDataGridViewFilter GetFilter(DataGridViewColumn column)
        {
            LLRichDataGridViewFilter filter;
            // Asking for a filter adds one, so painting and hit tests, which call this through
            // HasFilterButton, add an entry for every column they touch.
            if (!Filters.TryGetValue(column, out filter))
            {
                filter = new LLRichDataGridViewFilter();
                filter.Parent = this;
                Filters.Add(column, filter);
            }
            return filter;
        }

        /// <summary>
        /// Shows a row only when, in every column with an allowed, non-empty filter, its cell value is
        /// one of the filter values (null, DBNull and "" stand for the empty cell).
        /// </summary>
        public void FilterColumns()
        {
            // The manager is looked up only for a bound grid; the indexer returns the one for the
            // DataSource and DataMember the rows follow.
            CurrencyManager manager = DataSource == null || BindingContext == null ? null :
                BindingContext[DataSource, DataMember] as CurrencyManager;
            // A bound grid refuses to hide the current row unless binding is suspended.
            if (manager != null)
                manager.SuspendBinding();
            try
            {
                foreach (DataGridViewRow row in Rows)
                {
                    // The new row is never hidden.
                    if (row.IsNewRow)
                        continue;
                    bool visible = true;
                    // A column whose filter is switched off or empty lets every row through; the
                    // first column that rejects the cell ends the check. Array.IndexOf compares
                    // with Equals, so a cell holding the int 5 matches neither a long 5 nor the
                    // string "5".
                    if (PAllowFilter)
                        foreach (KeyValuePair<DataGridViewColumn, LLRichDataGridViewFilter> filter in Filters)
                            if (filter.Key.DataGridView == this && filter.Value.AllowFilter && filter.Value.Filter.Length > 0 &&
                                Array.IndexOf(filter.Value.Filter, row.Cells[filter.Key.Index].Value) < 0)
                            {
                                visible = false;
                                break;
                            }
                    // Visible is written only when it changes, so rows already in the right state
                    // are left alone.
                    if (row.Visible != visible)
                        row.Visible = visible;
                }
            }
            finally
            {
                // Resuming in finally keeps an exception while hiding rows from leaving the
                // binding suspended.
                if (manager != null)
                    manager.ResumeBinding();
            }
        }

        protected override void OnDataBindingComplete(DataGridViewBindingCompleteEventArgs e)
        {
            base.OnDataBindingComplete(e);
            // Rows rebuilt by binding are filtered again; a grid with no filter entry skips the
            // walk.
            if (Filters.Count > 0)
                FilterColumns();
        }

        protected override void OnSorted(EventArgs e)
        {
            base.OnSorted(e);
            // Sorting reorders rows, so the filters are reapplied after it.
            if (Filters.Count > 0)
                FilterColumns();
        }

        protected override void OnColumnRemoved(DataGridViewColumnEventArgs e)
        {
            // The entry is dropped before the base handler, so a removed column no longer keeps
            // its filter here.
            Filters.Remove(e.Column);
            base.OnColumnRemoved(e);
        }

        private bool HasFilterButton(int columnIndex)
        {
            // Column -1, the row header column, never has a button.
            return PAllowFilter && columnIndex >= 0 && GetFilter(Columns[columnIndex]).AllowFilter;
        }

        private static Rectangle FilterButtonRectangle(Rectangle header)
        {
            // A 14-pixel square 2 pixels from the right edge, centred vertically; for a header at
            // X 0 with width 100 and height 24 it is (84, 5, 14, 14).
            return new Rectangle(header.Right - FilterButtonWidth - 2, header.Y + (header.Height - FilterButtonWidth) / 2, FilterButtonWidth, FilterButtonWidth);
        }

        /// <summary>Drops down the filter list of the column under its header.</summary>
        public void ShowFilterDropDown(DataGridViewColumn column)
        {
            LLRichDataGridViewFilterDropDownStyle style = PFilterDropDownStyle;
            // A new control is made on every opening from the style's button and list texts and is
            // disposed when its drop-down closes.
            LLRichDataGridViewFilterControl control = new LLRichDataGridViewFilterControl(this, column, style.OkText, style.CancelText, style.AllText, style.EmptyText);
            control.OkClicked += new EventHandler(FilterControl_OkClicked);
            control.CancelClicked += new EventHandler(FilterControl_CancelClicked);
            // Closing the previous drop-down lets its DropDownClosed handler dispose it and its
            // control; the fields are then pointed at the new pair.
            if (MyFilterDropDown != null)
                MyFilterDropDown.CloseDropDown();
            MyFilterControl = control;
            MyFilterDropDown = new KDropDownContainer();
            MyFilterDropDown.ShadowType = style.DropDownShadowType == DropDownShadowTypes.System ? DropDownShadowType.System :
                style.DropDownShadowType == DropDownShadowTypes.Office2007 ? DropDownShadowType.Office2007 : DropDownShadowType.None;
            MyFilterDropDown.RegionPath = style.BorderStyle.GetGraphicsPath(new Rectangle(Point.Empty, control.Size));
            // The container and its control are disposed on close; the fields are cleared only
            // while they still refer to this control, so a newer drop-down keeps its references.
            MyFilterDropDown.DropDownClosed += delegate(object sender, EventArgs e)
            {
                ((KDropDownContainer)sender).Dispose();
                control.Dispose();
                if (MyFilterControl == control)
                {
                    MyFilterControl = null;
                    MyFilterDropDown = null;
                }
            };
            // Row -1 is the header row; the drop-down opens just under it with left edges aligned
            // or, for Right, right edges aligned, e.g. a header ending at 300 and a 200-pixel
            // control give X 100.
            Rectangle header = GetCellDisplayRectangle(column.Index, -1, false);
            Point location = PointToScreen(new Point(style.DropDownAlignment == LeftRightAlignment.Left ? header.Left : header.Right - control.Width, header.Bottom));
            MyFilterDropDown.ShowDropDown(control, location, 255);
        }

        private void FilterControl_OkClicked(object sender, EventArgs e)
        {
            // Everything is read from the control before the drop-down closes, because closing
            // disposes it.
            LLRichDataGridViewFilterControl control = (LLRichDataGridViewFilterControl)sender;
            GetFilter(control.Column).Filter = control.Filter;
            // Only the header repaints here, so its arrow shows the new active state.
            InvalidateCell(control.Column.Index, -1);
            if (FilterChanged != null)
                FilterChanged(this, new LLRichDataGridViewFilterEventArgs(control.Column));
            if (MyFilterDropDown != null)
                MyFilterDropDown.CloseDropDown();
        }

        private void FilterControl_CancelClicked(object sender, EventArgs e)
        {
            if (MyFilterDropDown != null)
                MyFilterDropDown.CloseDropDown();
        }

        /// <summary>A click on the filter button of a header opens its filter instead of sorting.</summary>
        protected override void OnColumnHeaderMouseClick(DataGridViewCellMouseEventArgs e)
        {
            // e.Location is relative to the header cell, so the button rectangle is taken from the
            // header's size at the origin rather than from its place in the grid.
            if (e.Button == MouseButtons.Left && HasFilterButton(e.ColumnIndex))
            {
                Rectangle header = GetCellDisplayRectangle(e.ColumnIndex, -1, false);
                if (FilterButtonRectangle(new Rectangle(Point.Empty, header.Size)).Contains(e.Location))
                {
                    ShowFilterDropDown(Columns[e.ColumnIndex]);
                    // Returning before the base skips the click's normal header handling, so the
                    // column is not sorted.
                    return;
                }
            }
            base.OnColumnHeaderMouseClick(e);
        }

        #endregion

        #region Cell button events

        internal void RaiseOnCellButtonClick(LLRichDataGridViewCellButtonClickEventArgs e)
        {
            // Does nothing when no handler is subscribed.
            if (CellButtonClick != null)
                CellButtonClick(this, e);
        }

        internal void RaiseOnDroppingDown(LLRichDataGridViewCellButtonDropDownEventArgs e)
        {
            if (DroppingDown != null)
                DroppingDown(this, e);
        }

        internal void RaiseOnDropDownClosed(LLRichDataGridViewCellButtonDropDownEventArgs e)
        {
            if (DropDownClosed != null)
                DropDownClosed(this, e);
        }

        #endregion

        #region Painting

        protected override void PaintBackground(Graphics graphics, Rectangle clipBounds, Rectangle gridBounds)
        {
            // Standard leaves the background to the base grid.
            if (PVisualStyle == DataGridViewVisualStyles.Standard)
            {
                base.PaintBackground(graphics, clipBounds, gridBounds);
                return;
            }
            PBackgroundStyle.Paint(graphics, gridBounds);
            // The image is painted over the background style, given RightToLeft and the clip
            // bounds.
            PBackgroundImageStyle.Paint(graphics, gridBounds, RightToLeft, clipBounds);
        }

        /// <summary>Mono's index of the first column shown, which it keeps when the columns go.</summary>
        private static readonly FieldInfo MonoFirstColumn = typeof(DataGridView).GetField("first_col_index", BindingFlags.NonPublic | BindingFlags.Instance);

        /// <summary>
        /// Mono scrolls by whole columns and picks the first column shown from the widths of all the columns in the
        /// order of their index, hidden ones too, so a grid whose scroll range is narrower than its first columns
        /// never moves sideways. It is picked again here from the shown columns, in the order that Mono paints
        /// them, as the one whose left edge lies nearest the scrolled offset.
        /// </summary>
        private void HorizontalScrollBarScroll(object sender, ScrollEventArgs e)
        {
            // GetField gave null on runtimes without that private field, and scrolling is then
            // left to the base grid.
            if (MonoFirstColumn == null)
                return;
            List<DataGridViewColumn> columns = new List<DataGridViewColumn>();
            foreach (DataGridViewColumn column in Columns)
                columns.Add(column);
            // Sorting by DisplayIndex walks the columns in their on-screen order rather than the
            // order of the collection.
            columns.Sort((a, b) => a.DisplayIndex.CompareTo(b.DisplayIndex));
            int first = 0, left = 0;
            for (int i = 0; i < columns.Count; i++)
            {
                if (!columns[i].Visible)
                    continue;
                first = i;
                // A column becomes first while the offset is short of its middle: with widths 100,
                // 80 and 120 and NewValue 130, column 0 is passed (130 is not below 50) and column
                // 1 is chosen (130 is below 100 + 40). Past the end the last shown column stays
                // chosen, and with none shown first stays 0.
                if (e.NewValue < left + columns[i].Width / 2)
                    break;
                left += columns[i].Width;
            }
            MonoFirstColumn.SetValue(this, first);
            // The grid repaints from the corrected first column.
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            // Scrolled sideways, then given fewer columns (a new data source), Mono's OnPaint would
            // index past the last column; the grid and its scroll bar then start again at the left.
            if (MonoFirstColumn != null && (int)MonoFirstColumn.GetValue(this) >= Math.Max(ColumnCount, 1))
            {
                MonoFirstColumn.SetValue(this, 0);
                // The scroll offset and the bar are reset with the field, so all three agree on
                // the leftmost position.
                HorizontalScrollingOffset = 0;
                HorizontalScrollBar.Value = 0;
            }
            base.OnPaint(e);
            // The FixedSingle frame is drawn after the base paint, on top of the grid's own
            // painting, in the style's border colour.
            if (PVisualStyle != DataGridViewVisualStyles.Standard && BorderStyle == System.Windows.Forms.BorderStyle.FixedSingle)
                using (Pen p = new Pen(BorderColor(ControlStates.Normal)))
                    e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
        }

        private Color BorderColor(ControlStates state)
        {
            // Office2007 asks a temporary BorderStyle for the scheme's colour in that state and
            // disposes it; Office2003 uses its menu border colour whatever the state; the others
            // use HeaderStyle.BorderColor.
            if (PVisualStyle == DataGridViewVisualStyles.Office2007)
                using (Common.BorderStyle b = new Common.BorderStyle())
                    return b.GetOffice2007BorderColor(POffice2007Scheme, state);
            if (PVisualStyle == DataGridViewVisualStyles.Office2003)
                return Office2003Colors.MenuBorder;
            return PHeaderStyle.BorderColor;
        }

        /// <summary>Selected and hot rows get their style drawn once across the row, under the cells.</summary>
        protected override void OnRowPrePaint(DataGridViewRowPrePaintEventArgs e)
        {
            bool selected = (e.State & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected;
            if (PVisualStyle != DataGridViewVisualStyles.Standard && (selected || (PHotTrack && e.RowIndex == HotRow)))
            {
                // The visible columns' width, summed here because Mono's GetColumnsWidth returns 0.
                int width = 0;
                foreach (DataGridViewColumn column in Columns)
                    if (column.Visible)
                        width += column.Width;
                // The band starts after the row headers and ends at the right of the last shown
                // column or of the row, whichever comes first, less one pixel: with
                // RowHeadersWidth 40, columns totalling 300, offset 50 and a row 500 wide, it runs
                // from 40 to min(500, 290), 249 wide.
                int left = e.RowBounds.X + (RowHeadersVisible ? RowHeadersWidth : 0);
                Rectangle r = new Rectangle(left, e.RowBounds.Y, Math.Min(e.RowBounds.Right, width - HorizontalScrollingOffset + left) - left - 1, e.RowBounds.Height - 2);
                PaintSelection(e.Graphics, r, selected ? PSelectionStyle.SelectedStyle : PSelectionStyle.HotTrackStyle, selected ? ControlStates.Pressed : ControlStates.Hover);
                // Taking out both background parts keeps the cells from painting their own
                // background or the system highlight over the band just drawn.
                e.PaintParts &= ~(DataGridViewPaintParts.Background | DataGridViewPaintParts.SelectionBackground);
            }
            base.OnRowPrePaint(e);
        }

        private void PaintSelection(Graphics g, Rectangle r, LLRichDataGridViewSelectionStyle style, ControlStates state)
        {
            // The caller has already inset r; an empty band is skipped.
            if (r.Width <= 0 || r.Height <= 0)
                return;
            using (GraphicsPath path = style.BorderStyle.GetGraphicsPath(r))
            {
                if (PVisualStyle == DataGridViewVisualStyles.Office2007)
                {
                    style.BackgroundStyle.PaintOffice2007BackgroundPath(g, r, path, POffice2007Scheme, Office2007BackgroundItem.Button, state, true);
                    style.BorderStyle.PaintOffice2007WithGraphicsPath(g, path, POffice2007Scheme, state);
                }
                else if (PVisualStyle == DataGridViewVisualStyles.Office2003)
                {
                    style.BackgroundStyle.PaintOffice2003Path(g, r, path, POffice2003Scheme, state, true);
                    style.BorderStyle.Paint(g, r, true, Office2003BorderColors.Border);
                }
                else
                {
                    style.BackgroundStyle.PaintPath(g, path, r, true);
                    style.BorderStyle.Paint(g, r, false, Office2003BorderColors.Border);
                }
            }
        }

        protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
        {
            // Headers are the column headers (row -1) and, when shown, the row headers (column
            // -1); the top-left corner counts as both.
            bool header = e.RowIndex == -1 || (e.ColumnIndex == -1 && RowHeadersVisible);
            if (PVisualStyle == DataGridViewVisualStyles.Standard || !header)
            {
                // Data cells, and every cell in Standard, first go through the CellPainting event,
                // so a handler that sets Handled replaces all painting below.
                base.OnCellPainting(e);
                if (e.Handled)
                    return;
                // An unselected frozen data cell in a styled grid gets the plain background, then
                // FrozenBackgroundStyle, then its content without backgrounds, so the frozen look
                // sits between them.
                if (e.RowIndex >= 0 && e.ColumnIndex >= 0 && PVisualStyle != DataGridViewVisualStyles.Standard && Columns[e.ColumnIndex].Frozen &&
                    (e.PaintParts & DataGridViewPaintParts.Background) == DataGridViewPaintParts.Background &&
                    (e.State & DataGridViewElementStates.Selected) != DataGridViewElementStates.Selected)
                {
                    e.PaintBackground(e.ClipBounds, false);
                    PFrozenBackgroundStyle.Paint(e.Graphics, e.CellBounds);
                    e.Paint(e.ClipBounds, e.PaintParts & ~(DataGridViewPaintParts.Background | DataGridViewPaintParts.SelectionBackground));
                    e.Handled = true;
                }
                else if (e.RowIndex == -1 && HasFilterButton(e.ColumnIndex))
                {
                    // Reached by column headers in Standard: the system header is painted, then
                    // the filter arrow on top.
                    e.Paint(e.ClipBounds, e.PaintParts);
                    PaintFilterButton(e.Graphics, e.CellBounds, e.ColumnIndex);
                    e.Handled = true;
                }
                return;
            }

            // Header cells: the state follows the mouse, as on a button.
            ControlStates state = ControlStates.Normal;
            // The mouse is read at paint time, so a header shows Hover or Pressed only when it is
            // repainted with the pointer over it; Selected shows only when the pointer is
            // elsewhere.
            if (e.CellBounds.Contains(PointToClient(Control.MousePosition)))
                state = Control.MouseButtons == MouseButtons.Left ? ControlStates.Pressed : ControlStates.Hover;
            else if ((e.State & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected)
                state = ControlStates.Selected;

            // Taken per state; a custom state style below can replace it.
            Color borderColor = BorderColor(state);
            if (PVisualStyle == DataGridViewVisualStyles.Office2007)
                PHeaderStyle.BackgroundStyle.PaintOffice2007Background(e.Graphics, e.CellBounds, POffice2007Scheme, Office2007BackgroundItem.Button, state);
            else if (PVisualStyle == DataGridViewVisualStyles.Office2003)
                PHeaderStyle.BackgroundStyle.PaintOffice2003(e.Graphics, e.CellBounds, POffice2003Scheme, state);
            else
                using (PaintStyle paint = (PaintStyle)PHeaderStyle.BackgroundStyle.Clone())
                {
                    // The state style is applied to a clone that is disposed after painting, so
                    // HeaderStyle.BackgroundStyle itself never changes; Normal uses no state
                    // style.
                    LLRichDataGridViewHeaderStateStyle stateStyle = state == ControlStates.Hover ? PHeaderStyle.StateStyles.HoverStyle :
                        state == ControlStates.Pressed ? PHeaderStyle.StateStyles.PressedStyle :
                        state == ControlStates.Selected ? PHeaderStyle.StateStyles.SelectedStyle : null;
                    if (stateStyle != null)
                    {
                        stateStyle.UpdatePaintStyle(paint);
                        // Color.Empty keeps the state's default border colour.
                        if (stateStyle.BorderColor != Color.Empty)
                            borderColor = stateStyle.BorderColor;
                    }
                    paint.Paint(e.Graphics, e.CellBounds);
                }

            // The cell paints only its content and focus over the styled background; its own
            // background and border are left out.
            e.Paint(e.ClipBounds, DataGridViewPaintParts.ContentBackground | DataGridViewPaintParts.ContentForeground | DataGridViewPaintParts.Focus);
            Rectangle rr = new Rectangle(e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width - 1, e.CellBounds.Height - 1);
            using (Pen pen = new Pen(borderColor))
            {
                // Bottom and right lines only, so neighbouring headers share one divider.
                e.Graphics.DrawLine(pen, rr.X, rr.Bottom, rr.Right, rr.Bottom);
                e.Graphics.DrawLine(pen, rr.Right, rr.Bottom, rr.Right, rr.Top);
            }
            if (e.RowIndex == -1 && HasFilterButton(e.ColumnIndex))
                PaintFilterButton(e.Graphics, e.CellBounds, e.ColumnIndex);
            e.Handled = true;
        }

        /// <summary>A down arrow; filled in the highlight colour while the column is filtered.</summary>
        private void PaintFilterButton(Graphics g, Rectangle cellBounds, int columnIndex)
        {
            Rectangle r = FilterButtonRectangle(cellBounds);
            // A filter holding at least one value counts as active; GetFilter adds an entry if
            // none existed.
            bool active = GetFilter(Columns[columnIndex]).Filter.Length > 0;
            // A triangle inset 3 pixels at the sides, top 5 below the square's top and tip 4 above
            // its bottom; in the square (84, 5, 14, 14) its points are (87, 10), (95, 10) and (91,
            // 15).
            Point[] arrow = { new Point(r.X + 3, r.Y + 5), new Point(r.Right - 3, r.Y + 5), new Point(r.X + r.Width / 2, r.Bottom - 4) };
            using (Brush b = new SolidBrush(active ? SystemColors.Highlight : SystemColors.ControlDarkDark))
                g.FillPolygon(b, arrow);
        }

        protected override void OnCellMouseEnter(DataGridViewCellEventArgs e)
        {
            base.OnCellMouseEnter(e);
            SetHotRow(e.RowIndex);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            SetHotRow(-1);
        }

        private void SetHotRow(int row)
        {
            // A move within the same row repaints nothing.
            if (row == HotRow)
                return;
            int old = HotRow;
            // HotRow is updated even while hot-tracking is off, so turning it on later finds the
            // current row.
            HotRow = row;
            if (PHotTrack && PVisualStyle != DataGridViewVisualStyles.Standard)
            {
                // The old row may no longer exist after rows were removed, so it is checked
                // against Rows.Count before being repainted.
                if (old >= 0 && old < Rows.Count)
                    InvalidateRow(old);
                if (row >= 0)
                    InvalidateRow(row);
            }
        }

        /// <summary>Scrolling repaints everything, so the background and the image keep their place.</summary>
        protected override void WndProc(ref Message m)
        {
            switch (m.Msg)
            {
                case 0x114: // WM_HSCROLL
                case 0x115: // WM_VSCROLL
                case 0x20a: // WM_MOUSEWHEEL
                    // The whole grid and its children are invalidated, so the repaint after the
                    // scroll covers everything, not just the strip the scroll uncovered.
                    DoRefresh();
                    break;
            }
            base.WndProc(ref m);
        }

        #endregion
    }
}
