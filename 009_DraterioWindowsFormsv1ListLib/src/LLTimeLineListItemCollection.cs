/*
 * Keeps an ordered list of timeline items for an InnerTimeLineList owner, and keeps each item's
 * owner link and the owner's SelectedItems in step with that list. The public Add and Remove set
 * or clear the item's ParentTimeLineList and mirror selected items into SelectedItems through its
 * AddWithoutOwner and RemoveWithoutOwner. Those two methods change membership only. The
 * CollectionBase completion hooks then ask the owner to redraw, for items that still carry an
 * owner link, and raise CollectionChanged.
 */
using System;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.ListLib {

    [Serializable()]
    public class LLTimeLineListItemCollection : System.Collections.CollectionBase, Draterio.Windows.Forms.v1.Common.IRefreshable {
        /// <summary>
        /// Raised after every insert, remove, set and clear completes, whether or not a redraw
        /// happened.
        /// </summary>
        internal event EventHandler CollectionChanged;

        public void DoRefresh() {
            if (this.Parent != null) {
                this.Parent.DoRefresh();
            }
        }

        public void DoRefresh(Rectangle RefreshRactangle) {
            if (this.Parent != null) {
                this.Parent.DoRefresh(RefreshRactangle);
            }
        }

        private InnerTimeLineList MyOwner;

        /// <summary>
        /// The constructor sets this to the owner; both DoRefresh overloads forward to it and do
        /// nothing while it is null.
        /// </summary>
        internal Draterio.Windows.Forms.v1.Common.IRefreshable Parent;

        internal LLTimeLineListItemCollection(InnerTimeLineList owner) {
            this.MyOwner = owner;
            this.Parent = owner;
        }

        public void Add(LLTimeLineListItem item) {
            // An item can be linked to only one list, so Remove or Clear must clear its link
            // before it can be added elsewhere.
            if (item.ParentTimeLineList != null) {
                throw new ArgumentException("item belongs to another collection!");
            }

            if (!this.List.Contains(item)) {              
                // The link is set before the insert so that OnInsertComplete sees it and redraws.
                item.ParentTimeLineList = this.MyOwner;
                this.List.Add(item);

                if (item.Selected) {
                    this.MyOwner.SelectedItems.AddWithoutOwner(item);
                }
            }
        }

        public void Remove(LLTimeLineListItem item) {
            // Because the link is cleared first, OnRemoveComplete does not call DoRefresh on this
            // path.
            item.ParentTimeLineList = null;
            this.List.Remove(item);

            if (item.Selected) {
                this.MyOwner.SelectedItems.RemoveWithoutOwner(item);
            }
        }

        /// <summary>
        /// Leaves ParentTimeLineList untouched; Add and Remove call these on the owner's
        /// SelectedItems.
        /// </summary>
        internal void AddWithoutOwner(LLTimeLineListItem item) {
            if (!this.List.Contains(item)) {
                this.List.Add(item);
            }
        }

        internal void RemoveWithoutOwner(LLTimeLineListItem item) {
            this.List.Remove(item);
        }

        /// <summary>
        /// newIndex counts positions after the removal: for [A, B, C], Move(A, 2) first leaves [B,
        /// C] and then inserts at 2, giving [B, C, A]. CollectionChanged is raised twice, once for
        /// the remove and once for the insert.
        /// </summary>
        internal void Move(LLTimeLineListItem item, int newIndex) {
            this.List.Remove(item);
            this.List.Insert(newIndex, item);
        }

        public LLTimeLineListItem this[int index] {
            get {
                return (LLTimeLineListItem)this.List[index];
            }
        }

        public bool Contains(LLTimeLineListItem item) {
            return this.List.Contains(item);
        }

        public int IndexOf(LLTimeLineListItem item) {
            return this.List.IndexOf(item);
        }

        protected override void OnInsertComplete(int index, object value) {
            // Only linked items get Parent pointed at this collection and a redraw; the event is
            // raised either way.
            if (((LLTimeLineListItem)value).ParentTimeLineList != null) {
                ((LLTimeLineListItem)value).Parent = this;
                this.DoRefresh();
            }
            if (this.CollectionChanged != null) {
                this.CollectionChanged(this, EventArgs.Empty);
            }
        }

        protected override void OnRemoveComplete(int index, object value) {
            if (((LLTimeLineListItem)value).ParentTimeLineList != null) {
                this.DoRefresh();
            }
            if (this.CollectionChanged != null) {
                this.CollectionChanged(this, EventArgs.Empty);
            }

        }

        protected override void OnSetComplete(int index, object oldValue, object newValue) {
            if (((LLTimeLineListItem)newValue).ParentTimeLineList != null) {
                ((LLTimeLineListItem)newValue).Parent = this;
                this.DoRefresh();
            }
            if (this.CollectionChanged != null) {
                this.CollectionChanged(this, EventArgs.Empty);
            }

        }

        protected override void OnClear() {
            // When this instance is the owner's SelectedItems, items keep their links. Otherwise
            // each item is dropped from the selection and unlinked, reading InnerList so that no
            // per-item hooks fire.
            if (!object.ReferenceEquals(this, this.MyOwner.SelectedItems)) {
                foreach (LLTimeLineListItem item in this.InnerList) {
                    // Selected is read while the owner link is set, so it comes from SelectedItems.
                    if (item.Selected) {
                        this.MyOwner.SelectedItems.RemoveWithoutOwner(item);
                    }
                    item.ParentTimeLineList = null;
                }
            }
        }

        /// <summary>
        /// Redraws and raises the change notification.
        /// </summary>
        protected override void OnClearComplete() {
            // Unlike the remove hook, this redraws without checking links, because OnClear has
            // already cleared them.
            base.OnClearComplete();
            this.DoRefresh();
            if (this.CollectionChanged != null) {
                this.CollectionChanged(this, EventArgs.Empty);
            }
        }
    }
}
