/*
 * Holds the same LLListBoxItem objects at the same indices in innerList and in the base
 * ListBox.Items, and every method indexes both lists by one index. Selection moves both ways.
 * PushSelection writes an item's Selected into the base list, and PullSelection copies the base
 * selection back into the items. The Syncing flag keeps each direction from setting off the other.
 * Bind rebuilds all items whenever DataSource, a member name or the bound list changes.
 * Size-affecting setters call MeasureAllItems, which re-adds every item so the base list measures
 * it again. OnDrawItem paints the check box, image, sign image and text itself.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// The owner-drawn list inside LLListBox. It keeps the LLListBoxItems in its own list and the same
    /// objects in the base ListBox, which does scrolling, keyboard and selection; selection is
    /// mirrored into LLListBoxItem.Selected. Items come from Items.Add or from DataSource through the
    /// Value/Key/Description/CheckState/ImageIndex/SignImageIndex members.
    /// </summary>
    [ToolboxItem(false)]
    public class InnerListBox : ListBox, IRefreshable
    {
        /// <summary>Scroll state of the list as LLComboBox and the combo cell read it.</summary>
        internal class ScrollInfo
        {
            /// <summary>
            /// UpdateScrollInfo sets this to true when the measured content is wider (or taller)
            /// than the client area.
            /// </summary>
            public bool Visible;
            /// <summary>
            /// Holds the widest item's width for horizontal scrolling, or the sum of all item
            /// heights for vertical, in pixels.
            /// </summary>
            public int Maximum;
        }

        /// <summary>
        /// Raised when a checked or indeterminate item is inserted or removed, and by
        /// FirePendingChanges after pending check-state flags were set.
        /// </summary>
        public event EventHandler CheckedItemsChanged;
        /// <summary>
        /// These hide the ListBox events of the same names and are raised only by this class's own
        /// setters, each after Bind has run.
        /// </summary>
        public new event EventHandler DataSourceChanged;
        public new event EventHandler ValueMemberChanged;
        public event EventHandler DescriptionMemberChanged;
        public event EventHandler KeyMemberChanged;
        public event EventHandler CheckStateMemberChanged;
        public event EventHandler ImageIndexMemberChanged;

        // Set by LLListBoxItem when a check or selection state changes; FirePendingChanges clears them.
        internal bool checkedChanged, indeterminateChanged, uncheckedChanged, selectedChanged, unSelectedChanged;
        // While true (the list is open in a drop-down) a changing data source does not rebuild the items.
        internal bool SuspendBinding;

        /// <summary>
        /// This is the authoritative item order. Any change must be made at the same index in
        /// base.Items, or indices in drawing and selection go out of step.
        /// </summary>
        internal readonly List<LLListBoxItem> innerList = new List<LLListBoxItem>();
        /// <summary>
        /// These are the four views over innerList, built in the constructor: all items, selected,
        /// checked and indeterminate.
        /// </summary>
        private readonly LLListBoxItemCollection PItems, PSelectedItems, PCheckedItems, PIndeterminateCheckedItems;
        /// <summary>
        /// True while this class itself changes the base list's items or selection.
        /// OnSelectedIndexChanged then skips pulling, RefreshItem skips pushing, and
        /// FirePendingChanges returns early.
        /// </summary>
        private bool Syncing;
        /// <summary>
        /// Index of the item under the mouse, or -1 when no item is under it.
        /// </summary>
        private int HotIndex = -1;
        private readonly ScrollInfo PHorizontalScroll = new ScrollInfo(), PVerticalScroll = new ScrollInfo();

        private object PDataSource;
        /// <summary>
        /// Set after Bind fills the list, so a source that later yields no list clears only items
        /// that came from binding.
        /// </summary>
        private bool ItemsFromDataSource;
        /// <summary>
        /// An empty name means the member is unbound. Each setter turns null into "".
        /// </summary>
        private string PValueMember = "", PKeyMember = "", PDescriptionMember = "", PCheckStateMember = "", PImageIndexMember = "", PSignImageIndexMember = "";

        /// <summary>
        /// This is kept apart from base.DrawMode, which the constructor fixes. The field chooses
        /// how OnMeasureItem and OnDrawItem behave.
        /// </summary>
        private DrawMode PDrawMode = DrawMode.Normal;
        private ListBoxTypes PListBoxType = ListBoxTypes.Standard;
        private bool PSorted, PCheckOnClick, PAllowIndeterminateCheck, PHotTrackItem = true, PEnableThemes = true, PShowSignImages, PAlternateItems;
        private Font PDescriptionFont = new Font("Microsoft Sans Serif", 8.25f);
        private Color PItemForeColor = SystemColors.ControlText, PDescriptionForeColor = SystemColors.ControlDark;
        /// <summary>
        /// Lower bound on measured item width and height. It is also the item height used when
        /// DrawMode is OwnerDrawFixed.
        /// </summary>
        private Size PMinItemSize = new Size(40, 16);
        private ImageList PImageList, PSignImageList;
        private VerticalAlignment PSignImageAlignment = VerticalAlignment.Middle;
        private LLListBoxSelectionStyles PItemSelectionStyle = new LLListBoxSelectionStyles();
        private PaintStyle PItemBackgroundStyle = new PaintStyle(), PAlternateItemBackgroundStyle = new PaintStyle(), PSignImageBackgroundStyle = new PaintStyle();
        private ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2003;
        private Office2003Schemes POffice2003Scheme = Office2003Schemes.Black;
        private Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;

        public InnerListBox()
        {
            // The base list is always variable owner-draw, so each item gets its own MeasureItem
            // and DrawItem call.
            base.DrawMode = DrawMode.OwnerDrawVariable;
            // Without this, the control's height would be rounded down to a whole number of items.
            IntegralHeight = false;
            PItems = new LLListBoxItemCollection(this);
            // The bool overload makes a selection view and the CheckState overload makes a
            // check-state view. Only the one-argument overload shows all items.
            PSelectedItems = new LLListBoxItemCollection(this, true);
            PCheckedItems = new LLListBoxItemCollection(this, CheckState.Checked);
            PIndeterminateCheckedItems = new LLListBoxItemCollection(this, CheckState.Indeterminate);
            PItemSelectionStyle.Parent = this;
            PItemBackgroundStyle.Parent = this;
            PAlternateItemBackgroundStyle.Parent = this;
            PSignImageBackgroundStyle.Parent = this;
            // By default the item and sign backgrounds are transparent, and odd rows get a solid
            // light grey when AlternateItems is on.
            PItemBackgroundStyle.PaintType = PaintTypes.Transparent;
            PSignImageBackgroundStyle.PaintType = PaintTypes.Transparent;
            PAlternateItemBackgroundStyle.PaintType = PaintTypes.Solid;
            PAlternateItemBackgroundStyle.SolidColor = Color.FromArgb(240, 240, 240);
        }

        public void DoRefresh()
        {
            Invalidate();
        }

        public void DoRefresh(Rectangle RefreshRactangle)
        {
            Invalidate(RefreshRactangle);
        }

        #region Items and selection

        public new LLListBoxItemCollection Items { get { return PItems; } }
        public new LLListBoxItemCollection SelectedItems { get { return PSelectedItems; } }
        public LLListBoxItemCollection CheckedItems { get { return PCheckedItems; } }
        public LLListBoxItemCollection IndeterminateCheckedItems { get { return PIndeterminateCheckedItems; } }

        public new LLListBoxItem SelectedItem
        {
            // Returns null when nothing is selected, and when the base index runs past innerList.
            get { return SelectedIndex >= 0 && SelectedIndex < innerList.Count ? innerList[SelectedIndex] : null; }
            // An item not in this list gives IndexOf -1, which clears the selection.
            set { SelectedIndex = value == null ? -1 : innerList.IndexOf(value); }
        }

        public new object SelectedValue
        {
            get { return SelectedItem == null ? null : SelectedItem.Value; }
            // The first item whose Value equals the given one is selected. No match gives -1 and
            // clears the selection.
            set { SelectedIndex = innerList.FindIndex(i => Equals(i.Value, value)); }
        }

        public object SelectedKey
        {
            get { return SelectedItem == null ? null : SelectedItem.Key; }
            set { SelectedIndex = innerList.FindIndex(i => Equals(i.Key, value)); }
        }

        internal void InsertItem(int index, LLListBoxItem item)
        {
            // An item belongs to one list: adding it here takes it out of its old owner.
            if (item.POwner != null)
                item.POwner.Items.Remove(item);
            // Owner is set before insertion, so the item is already attached when the base list
            // measures it.
            item.POwner = this;
            // When sorted, the caller's index is ignored. BinarySearch assumes innerList is
            // already in order. A miss returns the complement of the insertion point, so -3
            // becomes position 2.
            if (PSorted)
            {
                index = innerList.BinarySearch(item);
                if (index < 0)
                    index = ~index;
            }
            innerList.Insert(index, item);
            // The item is inserted at the same index in the base list, keeping the two lists
            // aligned.
            base.Items.Insert(index, item);
            // An item that arrives already Selected has its selection pushed into the base list.
            // This is skipped under SelectionMode.None, where ListBox.SetSelected throws.
            if (item.Selected && SelectionMode != SelectionMode.None)
                PushSelection(index, true);
            // A non-unchecked item changes what the checked views contain.
            if (item.CheckState != CheckState.Unchecked)
                OnCheckedItemsChanged(EventArgs.Empty);
        }

        internal void RemoveItemAt(int index)
        {
            LLListBoxItem item = innerList[index];
            // innerList is shortened first. The base removal runs under Syncing so its selection
            // change is not pulled into the items while the two lists briefly differ in length.
            innerList.RemoveAt(index);
            Syncing = true;
            base.Items.RemoveAt(index);
            Syncing = false;
            // Detaching lets the item be added to another list later without InsertItem removing
            // it from this one.
            item.POwner = null;
            if (item.CheckState != CheckState.Unchecked)
                OnCheckedItemsChanged(EventArgs.Empty);
        }

        internal void ClearItems()
        {
            // Every item is detached. Unlike RemoveItemAt, no CheckedItemsChanged is raised here.
            foreach (LLListBoxItem item in innerList)
                item.POwner = null;
            innerList.Clear();
            base.Items.Clear();
            // This resets to false even when Bind is about to refill the list, so Bind sets it
            // again afterwards.
            ItemsFromDataSource = false;
        }

        private void PushSelection(int index, bool value)
        {
            Syncing = true;
            // In single-selection mode, selecting one index deselects the previous one. The pull
            // that follows copies that deselection into the old item's Selected.
            SetSelected(index, value);
            Syncing = false;
            PullSelection();
        }

        /// <summary>Copies the base list's selection into the items' Selected.</summary>
        private void PullSelection()
        {
            // Selected is set under Syncing so that RefreshItem, if the setter reaches it, does
            // not push the value straight back.
            Syncing = true;
            // The loop stops at the shorter of the two lists, which can differ while an item is
            // being removed.
            for (int i = 0; i < innerList.Count && i < base.Items.Count; i++)
                innerList[i].Selected = GetSelected(i);
            Syncing = false;
            // Selection flags raised during the copy are dropped, because selection changes raise
            // no event of their own here.
            selectedChanged = unSelectedChanged = false;
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            // Only selection changes made through the base list, such as clicks and keys, are
            // pulled. Pushes from this class are already reflected.
            if (!Syncing)
                PullSelection();
            base.OnSelectedIndexChanged(e);
        }

        /// <summary>Repaints the item and brings the base list's selection in line with it.</summary>
        internal void RefreshItem(LLListBoxItem item)
        {
            int index = innerList.IndexOf(item);
            // An item not in this list, or not yet in the base list, is ignored.
            if (index < 0 || index >= base.Items.Count)
                return;
            // The push happens only when the base list and the item disagree, so repeated
            // refreshes do not raise selection events.
            if (!Syncing && SelectionMode != SelectionMode.None && GetSelected(index) != item.Selected)
                PushSelection(index, item.Selected);
            // GetItemRectangle needs a window handle, so before one exists nothing is repainted.
            if (IsHandleCreated)
                Invalidate(GetItemRectangle(index));
        }

        /// <summary>Raises the events that the item state changes since the last call call for.</summary>
        internal void FirePendingChanges()
        {
            // During Syncing the flags are left set, so pending check changes are raised on the
            // next call instead.
            if (Syncing)
                return;
            selectedChanged = unSelectedChanged = false;
            if (checkedChanged || indeterminateChanged || uncheckedChanged)
            {
                // The flags are cleared before the event is raised, so a handler that changes
                // check states again sets them afresh.
                checkedChanged = indeterminateChanged = uncheckedChanged = false;
                OnCheckedItemsChanged(EventArgs.Empty);
            }
        }

        protected virtual void OnCheckedItemsChanged(EventArgs e)
        {
            if (CheckedItemsChanged != null)
                CheckedItemsChanged(this, e);
        }

        /// <summary>
        /// The cycle is Unchecked → Checked → Indeterminate (only if allowed) → Unchecked. Without
        /// AllowIndeterminateCheck, Checked goes back to Unchecked, and Indeterminate always goes
        /// to Unchecked.
        /// </summary>
        internal CheckState GetNextCheckState(CheckState state)
        {
            if (state == CheckState.Unchecked)
                return CheckState.Checked;
            if (state == CheckState.Checked && PAllowIndeterminateCheck)
                return CheckState.Indeterminate;
            return CheckState.Unchecked;
        }

        public void EnsureVisible(int index)
        {
            if (index < 0 || index >= base.Items.Count)
                return;
            // An item above the view becomes the top item. An item below is reached by scrolling
            // one row at a time until its bottom fits in the client area.
            if (index < TopIndex)
                TopIndex = index;
            else if (IsHandleCreated)
                while (TopIndex < index && GetItemRectangle(index).Bottom > ClientSize.Height)
                {
                    int top = TopIndex;
                    TopIndex = top + 1;
                    // The base list clamps TopIndex at its last scroll position. When it stops
                    // moving the loop ends, which also covers items taller than the client area.
                    if (TopIndex == top)
                        break;
                }
        }

        #endregion

        #region Data binding

        [DefaultValue(null), AttributeProvider(typeof(IListSource))]
        public new object DataSource
        {
            get { return PDataSource; }
            set
            {
                // ListBindingHelper resolves an IListSource such as a DataTable to its list. The
                // old list is unhooked before the field changes, so events from a dropped source
                // cannot trigger Bind.
                IBindingList old = ListBindingHelper.GetList(PDataSource) as IBindingList;
                if (old != null)
                    old.ListChanged -= DataSource_ListChanged;
                PDataSource = value;
                IBindingList list = ListBindingHelper.GetList(PDataSource) as IBindingList;
                if (list != null)
                    list.ListChanged += DataSource_ListChanged;
                Bind();
                if (DataSourceChanged != null)
                    DataSourceChanged(this, EventArgs.Empty);
            }
        }

        public new string ValueMember
        {
            get { return PValueMember; }
            // Each member setter rebinds at once, so setting several members rebuilds the items
            // once per setter.
            set { PValueMember = value ?? ""; Bind(); if (ValueMemberChanged != null) ValueMemberChanged(this, EventArgs.Empty); }
        }

        public string KeyMember
        {
            get { return PKeyMember; }
            set { PKeyMember = value ?? ""; Bind(); if (KeyMemberChanged != null) KeyMemberChanged(this, EventArgs.Empty); }
        }

        public string DescriptionMember
        {
            get { return PDescriptionMember; }
            set { PDescriptionMember = value ?? ""; Bind(); if (DescriptionMemberChanged != null) DescriptionMemberChanged(this, EventArgs.Empty); }
        }

        public string CheckStateMember
        {
            get { return PCheckStateMember; }
            set { PCheckStateMember = value ?? ""; Bind(); if (CheckStateMemberChanged != null) CheckStateMemberChanged(this, EventArgs.Empty); }
        }

        public string ImageIndexMember
        {
            get { return PImageIndexMember; }
            set { PImageIndexMember = value ?? ""; Bind(); if (ImageIndexMemberChanged != null) ImageIndexMemberChanged(this, EventArgs.Empty); }
        }

        public string SignImageIndexMember
        {
            get { return PSignImageIndexMember; }
            // Unlike the other member setters, this one raises no event.
            set { PSignImageIndexMember = value ?? ""; Bind(); }
        }

        private void DataSource_ListChanged(object sender, ListChangedEventArgs e)
        {
            // Any list change, even to one row, rebuilds every item.
            if (!SuspendBinding)
                Bind();
        }

        /// <summary>
        /// Rebuilds the items from DataSource, one per row: Value from ValueMember (the row itself when
        /// empty), and Key, Description, CheckState, ImageIndex and SignImageIndex from their members.
        /// Items added by code are cleared only when a data source replaces them.
        /// </summary>
        private void Bind()
        {
            // A null source, or one that resolves to no IList, clears only data-bound items and
            // leaves items added in code.
            IList list = ListBindingHelper.GetList(PDataSource) as IList;
            if (list == null)
            {
                if (ItemsFromDataSource)
                    ClearItems();
                return;
            }
            // The row properties come from the list's item type. Member resolves each member name
            // against them.
            PropertyDescriptorCollection props = ListBindingHelper.GetListItemProperties(list);
            BeginUpdate();
            // Once the source is a list, items added in code are cleared along with earlier bound
            // items.
            ClearItems();
            foreach (object row in list)
            {
                // With no ValueMember, or one that names no property, the row object itself
                // becomes the Value.
                object value = Member(props, PValueMember, row) ?? row;
                object key = Member(props, PKeyMember, row);
                object description = Member(props, PDescriptionMember, row);
                object check = Member(props, PCheckStateMember, row);
                // A CheckState value is kept as is. A bool gives Checked or Unchecked, DBNull
                // gives Indeterminate, and anything else, including an unbound member, gives
                // Unchecked.
                CheckState state = check is CheckState ? (CheckState)check :
                    check is bool ? ((bool)check ? CheckState.Checked : CheckState.Unchecked) :
                    check == DBNull.Value ? CheckState.Indeterminate : CheckState.Unchecked;
                LLListBoxItem item = new LLListBoxItem(value, key, description == null || description == DBNull.Value ? string.Empty : description.ToString(),
                    state, ToIndex(Member(props, PImageIndexMember, row)), ToIndex(Member(props, PSignImageIndexMember, row)));
                // Each item is appended at the end. If Sorted is on, InsertItem still moves it to
                // its sorted place.
                InsertItem(innerList.Count, item);
            }
            ItemsFromDataSource = true;
            EndUpdate();
        }

        private static object Member(PropertyDescriptorCollection props, string member, object row)
        {
            // Find is called with ignoreCase true. An empty or unknown member name yields null,
            // not an exception.
            PropertyDescriptor p = member.Length == 0 ? null : props.Find(member, true);
            return p == null ? null : p.GetValue(row);
        }

        private static int ToIndex(object value)
        {
            // Null or DBNull means no image (-1). Any other value goes through Convert.ToInt32, so
            // a non-numeric value throws.
            return value == null || value == DBNull.Value ? -1 : Convert.ToInt32(value);
        }

        #endregion

        #region Appearance properties

        /// <summary>
        /// Hides the base DrawMode, which stays OwnerDrawVariable. Changing it re-measures because
        /// OnMeasureItem branches on it.
        /// </summary>
        public new DrawMode DrawMode
        {
            get { return PDrawMode; }
            set { PDrawMode = value; MeasureAllItems(); }
        }

        public ListBoxTypes ListBoxType
        {
            get { return PListBoxType; }
            set { PListBoxType = value; MeasureAllItems(); }
        }

        public new bool Sorted
        {
            get { return PSorted; }
            // Setting true sorts innerList with the items' own comparison and re-adds them to the
            // base list. Setting false keeps the current order.
            set
            {
                PSorted = value;
                if (value)
                {
                    innerList.Sort();
                    MeasureAllItems();
                }
            }
        }

        /// <summary>
        /// These two only affect clicks and the next check state, so they need no repaint.
        /// </summary>
        public bool CheckOnClick { get { return PCheckOnClick; } set { PCheckOnClick = value; } }
        public bool AllowIndeterminateCheck { get { return PAllowIndeterminateCheck; } set { PAllowIndeterminateCheck = value; } }
        public bool HotTrackItem { get { return PHotTrackItem; } set { PHotTrackItem = value; Invalidate(); } }
        public bool EnableThemes { get { return PEnableThemes; } set { PEnableThemes = value; Invalidate(); } }
        /// <summary>
        /// Settings that change item size call MeasureAllItems. Colours and styles only invalidate.
        /// </summary>
        public bool ShowSignImages { get { return PShowSignImages; } set { PShowSignImages = value; MeasureAllItems(); } }
        public bool AlternateItems { get { return PAlternateItems; } set { PAlternateItems = value; Invalidate(); } }
        public Font DescriptionFont { get { return PDescriptionFont; } set { PDescriptionFont = value; MeasureAllItems(); } }
        public Color ItemForeColor { get { return PItemForeColor; } set { PItemForeColor = value; Invalidate(); } }
        public Color DescriptionForeColor { get { return PDescriptionForeColor; } set { PDescriptionForeColor = value; Invalidate(); } }
        public Size MinItemSize { get { return PMinItemSize; } set { PMinItemSize = value; MeasureAllItems(); } }
        public ImageList ImageList { get { return PImageList; } set { PImageList = value; MeasureAllItems(); } }
        public ImageList SignImageList { get { return PSignImageList; } set { PSignImageList = value; MeasureAllItems(); } }
        public VerticalAlignment SignImageAlignment { get { return PSignImageAlignment; } set { PSignImageAlignment = value; Invalidate(); } }
        public LLListBoxSelectionStyles ItemSelectionStyle { get { return PItemSelectionStyle; } set { PItemSelectionStyle = value; Invalidate(); } }
        public PaintStyle ItemBackgroundStyle { get { return PItemBackgroundStyle; } set { PItemBackgroundStyle = value; Invalidate(); } }
        public PaintStyle AlternateItemBackgroundStyle { get { return PAlternateItemBackgroundStyle; } set { PAlternateItemBackgroundStyle = value; Invalidate(); } }
        public PaintStyle SignImageBackgroundStyle { get { return PSignImageBackgroundStyle; } set { PSignImageBackgroundStyle = value; Invalidate(); } }
        public ControlVisualStyles VisualStyle { get { return PVisualStyle; } set { PVisualStyle = value; Invalidate(); } }
        public Office2003Schemes Office2003Scheme { get { return POffice2003Scheme; } set { POffice2003Scheme = value; Invalidate(); } }
        public Office2007Schemes Office2007Scheme { get { return POffice2007Scheme; } set { POffice2007Scheme = value; Invalidate(); } }

        internal ScrollInfo HorizontalScroll { get { return PHorizontalScroll; } }
        internal ScrollInfo VerticalScroll { get { return PVerticalScroll; } }

        #endregion

        #region Measuring

        /// <summary>
        /// Re-adds every item to the base list so each is measured again, keeping the selection, and
        /// updates the scroll sizes.
        /// </summary>
        public void MeasureAllItems()
        {
            // TopIndex is read only when the base list has items, and is restored after the re-add
            // if it is still a valid index.
            int top = base.Items.Count > 0 ? TopIndex : 0;
            // Syncing stays on across Clear and AddRange, so the base list dropping its selection
            // is not pulled into the items. The selection is then rebuilt from each item's
            // Selected.
            Syncing = true;
            BeginUpdate();
            base.Items.Clear();
            // Re-adding every item is what makes the base list call MeasureItem again for each
            // one.
            base.Items.AddRange(innerList.ToArray());
            if (SelectionMode != SelectionMode.None)
                for (int i = 0; i < innerList.Count; i++)
                    if (innerList[i].Selected)
                        SetSelected(i, true);
            EndUpdate();
            Syncing = false;
            if (top < innerList.Count)
                TopIndex = top;
            UpdateScrollInfo();
            Invalidate();
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            UpdateScrollInfo();
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            UpdateScrollInfo();
        }

        /// <summary>Works out the scroll sizes from the measured items, once the list has a handle, and again on each resize.</summary>
        private void UpdateScrollInfo()
        {
            // CreateGraphics needs a handle. OnHandleCreated calls this again once one exists.
            if (!IsHandleCreated)
                return;
            int width = 0, height = 0;
            using (Graphics g = CreateGraphics())
                foreach (LLListBoxItem item in innerList)
                {
                    // Widths take the maximum and heights add up. For example, heights 20, 20 and
                    // 36 give 76, which shows vertical scrolling in a 60-pixel-high client.
                    Size size = MeasureListItem(g, item);
                    width = Math.Max(width, size.Width);
                    height += size.Height;
                }
            PHorizontalScroll.Maximum = width;
            PHorizontalScroll.Visible = width > ClientSize.Width;
            PVerticalScroll.Maximum = height;
            PVerticalScroll.Visible = height > ClientSize.Height;
        }

        public void RefreshView(LLListBoxItem item, bool measure)
        {
            // true re-measures the whole list, and false only repaints it.
            if (measure)
                MeasureAllItems();
            else
                Invalidate();
        }

        /// <summary>Sets each item's bounds from the base list's current layout.</summary>
        public void ReallyRefreshView()
        {
            for (int i = 0; i < innerList.Count; i++)
                innerList[i].PBounds = i < base.Items.Count ? GetItemRectangle(i) : Rectangle.Empty;
        }

        private bool IsChecked { get { return PListBoxType == ListBoxTypes.Checked; } }

        private Size MeasureListItem(Graphics g, LLListBoxItem item)
        {
            Size text = TextRenderer.MeasureText(g, item.GetText(), Font);
            // The text gets 6 pixels of horizontal and 4 of vertical padding. For example, text of
            // 50×13 with a 70×12 description gives width max(56, 76) = 76 and height 17 + 12 = 29.
            // A check box adds 16 for 92, and a 16×16 image list adds 18 for 110 while keeping
            // height 29.
            int width = text.Width + 6, height = text.Height + 4;
            if (item.Description.Length > 0)
            {
                Size description = TextRenderer.MeasureText(g, item.Description, PDescriptionFont);
                width = Math.Max(width, description.Width + 6);
                height += description.Height;
            }
            if (IsChecked)
                width += 16;
            if (PImageList != null)
            {
                width += PImageList.ImageSize.Width + 2;
                height = Math.Max(height, PImageList.ImageSize.Height + 4);
            }
            if (PShowSignImages && PSignImageList != null)
            {
                width += PSignImageList.ImageSize.Width + 4;
                height = Math.Max(height, PSignImageList.ImageSize.Height + 4);
            }
            // The size is raised to MinItemSize, and the height is capped at 255, the largest item
            // height a ListBox accepts.
            return new Size(Math.Max(width, PMinItemSize.Width), Math.Min(255, Math.Max(height, PMinItemSize.Height)));
        }

        protected override void OnMeasureItem(MeasureItemEventArgs e)
        {
            // OwnerDrawVariable leaves measuring to the base handler and its MeasureItem event.
            // OwnerDrawFixed uses MinItemSize.Height. Normal uses this class's own measurement.
            if (PDrawMode == DrawMode.OwnerDrawVariable)
                base.OnMeasureItem(e);
            else if (PDrawMode == DrawMode.OwnerDrawFixed)
                e.ItemHeight = PMinItemSize.Height;
            else if (e.Index >= 0 && e.Index < innerList.Count)
                e.ItemHeight = MeasureListItem(e.Graphics, innerList[e.Index]).Height;
        }

        #endregion

        #region Painting

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            if (e.Index < 0 || e.Index >= innerList.Count)
                return;
            LLListBoxItem item = innerList[e.Index];
            // Bounds are recorded before the draw-mode branch, so PBounds stays current even when
            // base drawing handles the item.
            item.PBounds = e.Bounds;
            if (PDrawMode != DrawMode.Normal)
            {
                // In the non-Normal modes the base raises DrawItem and the handler paints the
                // whole item.
                base.OnDrawItem(e);
                return;
            }
            Graphics g = e.Graphics;
            Rectangle r = e.Bounds;
            // BackColor is filled first because the background styles may be transparent. Odd
            // indices (the 2nd, 4th, and so on) use the alternate style when AlternateItems is on.
            using (SolidBrush back = new SolidBrush(BackColor))
                g.FillRectangle(back, r);
            (PAlternateItems && e.Index % 2 == 1 ? PAlternateItemBackgroundStyle : PItemBackgroundStyle).Paint(g, r);

            LLListBoxSelectionStyle selection = null;
            // A selected item uses the selected style in the Pressed state. A hot item uses the
            // hot-track style in the Hover state, and other items get no selection background.
            ControlStates state = ControlStates.Hover;
            if (item.Selected)
            {
                selection = PItemSelectionStyle.SelectedStyle;
                state = ControlStates.Pressed;
            }
            else if (PHotTrackItem && e.Index == HotIndex)
                selection = PItemSelectionStyle.HotTrackStyle;
            if (selection != null)
                PaintSelection(g, r, selection, state);

            // The layout runs left to right: a 2-pixel margin, a 13-pixel check box in a 16-pixel
            // slot, then the image plus 2 pixels, then the text. The sign image takes the right
            // edge.
            int x = r.X + 2;
            if (IsChecked)
            {
                Rectangle box = new Rectangle(x, r.Y + (r.Height - 13) / 2, 13, 13);
                if (PEnableThemes)
                    CheckBoxRenderer.DrawCheckBox(g, box.Location, item.CheckState == CheckState.Checked ? System.Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal :
                        item.CheckState == CheckState.Indeterminate ? System.Windows.Forms.VisualStyles.CheckBoxState.MixedNormal : System.Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal);
                else if (item.CheckState == CheckState.Indeterminate)
                    ControlPaint.DrawMixedCheckBox(g, box, ButtonState.Checked);
                else
                    ControlPaint.DrawCheckBox(g, box, item.CheckState == CheckState.Checked ? ButtonState.Checked : ButtonState.Normal);
                x += 16;
            }
            if (PImageList != null)
            {
                if (item.ImageIndex >= 0 && item.ImageIndex < PImageList.Images.Count)
                    PImageList.Draw(g, x, r.Y + (r.Height - PImageList.ImageSize.Height) / 2, item.ImageIndex);
                x += PImageList.ImageSize.Width + 2;
            }
            int right = r.Right;
            if (PShowSignImages && PSignImageList != null)
            {
                // The sign area is the image width plus 4 pixels wide, is full height, and sits at
                // the right edge. Its background is painted even when the item has no valid sign
                // index.
                Rectangle sign = new Rectangle(r.Right - PSignImageList.ImageSize.Width - 4, r.Y, PSignImageList.ImageSize.Width + 4, r.Height);
                PSignImageBackgroundStyle.Paint(g, sign);
                if (item.SignImageIndex >= 0 && item.SignImageIndex < PSignImageList.Images.Count)
                {
                    // Top and Bottom place the image 2 pixels from that edge, and Middle centres
                    // it.
                    int y = PSignImageAlignment == VerticalAlignment.Top ? sign.Y + 2 :
                        PSignImageAlignment == VerticalAlignment.Bottom ? sign.Bottom - PSignImageList.ImageSize.Height - 2 :
                        sign.Y + (sign.Height - PSignImageList.ImageSize.Height) / 2;
                    PSignImageList.Draw(g, sign.X + 2, y, item.SignImageIndex);
                }
                right = sign.X;
            }

            Color fore = item.Selected ? PItemSelectionStyle.SelectedStyle.ItemForeColor : PItemForeColor;
            Color description = item.Selected ? PItemSelectionStyle.SelectedStyle.DescriptionColor : PDescriptionForeColor;
            // The text rectangle's width is clamped at zero when the images leave no room.
            Rectangle text = new Rectangle(x, r.Y, Math.Max(0, right - x), r.Height);
            TextFormatFlags flags = TextFormatFlags.Left | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix;
            if (item.Description.Length > 0)
            {
                // The text and description lines are centred as one block. A 40-pixel row with
                // fonts 13 and 11 high gives top = r.Y + 8.
                int top = r.Y + (r.Height - Font.Height - PDescriptionFont.Height) / 2;
                TextRenderer.DrawText(g, item.GetText(), Font, new Rectangle(x, top, text.Width, Font.Height), fore, flags);
                TextRenderer.DrawText(g, item.Description, PDescriptionFont, new Rectangle(x, top + Font.Height, text.Width, PDescriptionFont.Height), description, flags);
            }
            else
                TextRenderer.DrawText(g, item.GetText(), Font, text, fore, flags | TextFormatFlags.VerticalCenter);
            // The focus rectangle is drawn only when no selection or hot-track background was
            // painted.
            if ((e.State & DrawItemState.Focus) == DrawItemState.Focus && selection == null)
                e.DrawFocusRectangle();
        }

        private void PaintSelection(Graphics g, Rectangle r, LLListBoxSelectionStyle style, ControlStates state)
        {
            // Width and height are cut by 1 so the right and bottom border lines fall inside the
            // item.
            Rectangle box = new Rectangle(r.X, r.Y, r.Width - 1, r.Height - 1);
            using (System.Drawing.Drawing2D.GraphicsPath path = style.BorderStyle.GetGraphicsPath(box))
            {
                switch (PVisualStyle)
                {
                    case ControlVisualStyles.Office2007:
                        style.BackgroundStyle.PaintOffice2007BackgroundPath(g, box, path, POffice2007Scheme, Office2007BackgroundItem.Button, state, true);
                        style.BorderStyle.PaintOffice2007WithGraphicsPath(g, path, POffice2007Scheme, state);
                        break;
                    case ControlVisualStyles.Office2003:
                        style.BackgroundStyle.PaintOffice2003Path(g, box, path, POffice2003Scheme, state, true);
                        style.BorderStyle.Paint(g, box, true, Office2003BorderColors.Border);
                        break;
                    default:
                        style.BackgroundStyle.PaintPath(g, path, box, true);
                        style.BorderStyle.Paint(g, box, false, Office2003BorderColors.Border);
                        break;
                }
            }
        }

        #endregion

        #region Mouse and keyboard

        protected override void OnMouseDown(MouseEventArgs e)
        {
            // The index is taken before the base handler runs, so it reflects the item under the
            // click.
            int index = IndexFromPoint(e.Location);
            base.OnMouseDown(e);
            if (IsChecked && e.Button == MouseButtons.Left && index >= 0 && index < innerList.Count)
            {
                Rectangle r = GetItemRectangle(index);
                // With CheckOnClick, a click anywhere on the item cycles its state. Otherwise only
                // the first 18 pixels, the check box column, do.
                if (PCheckOnClick || new Rectangle(r.X, r.Y, 18, r.Height).Contains(e.Location))
                    innerList[index].CheckState = GetNextCheckState(innerList[index].CheckState);
            }
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            // In checked lists, Space cycles the selected item's check state.
            if (IsChecked && e.KeyCode == Keys.Space && SelectedIndex >= 0)
                SelectedItem.CheckState = GetNextCheckState(SelectedItem.CheckState);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            int index = IndexFromPoint(e.Location);
            // Below the last item IndexFromPoint returns ListBox.NoMatches, which is at least the
            // count, so it is turned into -1.
            if (index >= innerList.Count)
                index = -1;
            if (index != HotIndex)
            {
                HotIndex = index;
                // The whole list is invalidated so both the old and the new hot rows repaint.
                Invalidate();
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            HotIndex = -1;
            Invalidate();
        }

        #endregion
    }

    /// <summary>
    /// Items of an InnerListBox: all of them, or the live view of the selected, checked or
    /// indeterminate ones (CheckedItems(i).Key reads the i-th checked item).
    /// </summary>
    public class LLListBoxItemCollection : IList
    {
        private readonly InnerListBox POwner;
        /// <summary>
        /// True only for the Items view. The other views filter by PCheckState when it has a value,
        /// and by PSelected otherwise.
        /// </summary>
        private readonly bool All;
        private readonly bool PSelected;
        private readonly CheckState? PCheckState;

        internal LLListBoxItemCollection(InnerListBox owner)
        {
            POwner = owner;
            All = true;
        }

        internal LLListBoxItemCollection(InnerListBox owner, bool selected)
        {
            POwner = owner;
            PSelected = selected;
        }

        internal LLListBoxItemCollection(InnerListBox owner, CheckState checkState)
        {
            POwner = owner;
            PCheckState = checkState;
        }

        private bool Accepts(LLListBoxItem item)
        {
            return All || (PCheckState.HasValue ? item.CheckState == PCheckState.Value : item.Selected == PSelected);
        }

        private List<LLListBoxItem> View
        {
            // Items returns innerList itself. The other views build a new filtered list on every
            // access, so Count and the indexer scan all items each time. An index is a position
            // among the matches: if items 1 and 3 are checked, CheckedItems[1] is item 3.
            get { return All ? POwner.innerList : POwner.innerList.FindAll(Accepts); }
        }

        public int Count { get { return View.Count; } }

        public LLListBoxItem this[int index]
        {
            get { return View[index]; }
        }

        public int Add(object value)
        {
            // A value that is not an LLListBoxItem is wrapped in one. The returned index is the
            // item's position in the whole list, not in this view.
            LLListBoxItem item = value as LLListBoxItem ?? new LLListBoxItem(value);
            POwner.InsertItem(POwner.innerList.Count, item);
            return POwner.innerList.IndexOf(item);
        }

        public void AddRange(object[] values)
        {
            foreach (object value in values)
                Add(value);
        }

        public void Insert(int index, object value)
        {
            // The index refers to the whole list, whichever view is used, and InsertItem ignores
            // it when the list is sorted.
            POwner.InsertItem(index, value as LLListBoxItem ?? new LLListBoxItem(value));
        }

        public int IndexOf(object value)
        {
            return View.IndexOf(value as LLListBoxItem);
        }

        public bool Contains(object value)
        {
            return IndexOf(value) >= 0;
        }

        public void Remove(object value)
        {
            // The item is removed from the owner's list, whatever view this is.
            int index = POwner.innerList.IndexOf(value as LLListBoxItem);
            if (index >= 0)
                POwner.RemoveItemAt(index);
        }

        public void RemoveAt(int index)
        {
            // The index is a position in this view. It is translated into the item and then
            // removed from the whole list.
            Remove(this[index]);
        }

        /// <summary>
        /// Items clears the list; a selected view deselects its items and a checked view moves its
        /// items to the next check state.
        /// </summary>
        public void Clear()
        {
            if (All)
                POwner.ClearItems();
            else
                foreach (LLListBoxItem item in View)
                {
                    if (PCheckState.HasValue)
                        item.CheckState = POwner.GetNextCheckState(item.CheckState);
                    else
                        item.Selected = !PSelected;
                }
        }

        public IEnumerator GetEnumerator()
        {
            return View.GetEnumerator();
        }

        object IList.this[int index]
        {
            get { return this[index]; }
            // Items cannot be replaced by index. Use Remove and Insert instead.
            set { throw new NotSupportedException(); }
        }

        bool IList.IsReadOnly { get { return false; } }
        bool IList.IsFixedSize { get { return false; } }
        object ICollection.SyncRoot { get { return this; } }
        bool ICollection.IsSynchronized { get { return false; } }

        void ICollection.CopyTo(Array array, int index)
        {
            ((ICollection)View).CopyTo(array, index);
        }
    }
}
