/*
 * Exposes a filtered view of an InnerListBox's items as plain integers. Each entry is an item's
 * position in the owner's innerList, and the view holds only the items that AcceptsItem admits.
 * Two index spaces meet here: a real index into innerList and a virtual index into this filtered
 * view. IndexOf turns real into virtual, and the indexer, through TraduceIndex, turns virtual into
 * real. Adding or removing a real index changes the item's Selected or CheckState so that it
 * enters or leaves the view, while in Normal kind Remove deletes the item from the owner outright.
 */
#region Using Directives

using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using Draterio.Windows.Forms.v1.Common;
using System.Drawing.Design;
#endregion Using Directives

namespace Draterio.Windows.Forms.v1.EntryLib
{
    #region IndexCollection
    /// <summary>
    /// Colección que contiene solo indices de los elementos
    /// </summary>
    public class IndexCollection : BaseItemCollection, IList
    {
        public IndexCollection(InnerListBox owner, CheckState checkState)
            : base(owner, checkState)
        {

        }

        public IndexCollection(InnerListBox owner, bool selected)
            : base(owner, selected)
        {

        }

        /// <summary>
        /// After the base copy, writes each admitted item's real index into array, starting at
        /// position index. With four items of which items 1 and 3 are admitted, index 0 gives
        /// array[0]=1 and array[1]=3.
        /// </summary>
        public override void CopyTo(Array array, int index)
        {
            base.CopyTo(array, index);
            InnerCollection innerList = POwner.innerList;
            for (int i = 0; i < innerList.Count; i++)
            {
                if (AcceptsItem(innerList[i]))
                {
                    array.SetValue(i, index++);
                }
            }
        }

        /// <summary>
        /// Takes a real innerList index and sets the item's Selected or CheckState to this view's
        /// value so it joins the view, then returns its virtual index. Normal kind throws instead.
        /// </summary>
        public int Add(int index)
        {
            // When lockIfDataSource is set, CheckNoDataSource is called first; the same guard
            // opens RemoveAt and Remove.
            if (lockIfDataSource)
            {
                POwner.CheckNoDataSource();
            }

            if ((index < 0) || (index >= POwner.innerList.Count))
            {
                throw new ArgumentOutOfRangeException("index");
            }

            ELListBoxItem item = POwner.innerList[index];
            switch (kind)
            {
                case CollectionKind.Normal:
                    throw new InvalidOperationException("Incorrect operation");

                case CollectionKind.Selected:
                    // An item owned by another control throws ArgumentException before any state
                    // is changed.
                    if (item.POwner != POwner)
                    {
                        throw new ArgumentException("Item doesn't belongs to this control");
                    }
                    if (item.Selected != selected)
                    {
                        item.Selected = selected;
                    }
                    break;

                case CollectionKind.Checked:
                    if (item.POwner != POwner)
                    {
                        throw new ArgumentException("Item doesn't belongs to this control");
                    }
                    if (item.CheckState != checkState)
                    {
                        item.CheckState = checkState;
                    }
                    break;
            }
            return IndexOf(index);
        }

        /// <summary>
        /// Takes a virtual index, translates it to the real one and removes through Remove. A
        /// translation of -1 means the virtual index has no item, and it throws.
        /// </summary>
        public override void RemoveAt(int index)
        {
            if (lockIfDataSource)
            {
                POwner.CheckNoDataSource();
            }

            int realIndex = (int)InnerGetObject(index);
            if (realIndex == -1)
            {
                throw new ArgumentOutOfRangeException("index");
            }

            Remove(realIndex);
        }

        /// <summary>
        /// Takes a real index. Selected kind flips the item to !selected and Checked kind advances
        /// it with GetNextCheckedState; either change drops the item from this view. An item not
        /// currently in the view is left as it is.
        /// </summary>
        public void Remove(int index)
        {
            if (lockIfDataSource)
            {
                POwner.CheckNoDataSource();
            }

            if ((index < 0) || (index >= POwner.innerList.Count))
            {
                throw new ArgumentOutOfRangeException("index");
            }

            ELListBoxItem item = POwner.innerList[index];
            switch (kind)
            {
                // Clears the item's owner before removing it from innerList, then refreshes the
                // owner's list and view and raises OnChanged(false).
                case CollectionKind.Normal:
                    item.POwner = null;
                    POwner.innerList.Remove(item);
                    POwner.RefreshInnerList();
                    POwner.RefreshView(item, false);
                    OnChanged(false);
                    break;

                case CollectionKind.Selected:
                    if (item.Selected == selected)
                    {
                        item.Selected = !selected;    //Just change the selection state
                        return;
                    }
                    break;

                case CollectionKind.Checked:
                    if (item.CheckState == checkState)
                    {
                        item.CheckState = POwner.GetNextCheckedState(checkState);    //Just change the checked state
                        return;
                    }
                    break;

            }
        }

        /// <summary>
        /// Counts admitted items up to the target. With items 0 to 4 and only 0, 2 and 4 admitted,
        /// IndexOf(4) returns 2, while IndexOf(3) returns -1 because item 3 is never counted.
        /// </summary>
        public int IndexOf(int index)    //int return virtual(collection) index
        {
            InnerCollection innerList = POwner.innerList;
            int itemsCount = innerList.Count;
            if ((index < 0) || (index >= itemsCount))
            {
                throw new ArgumentOutOfRangeException("index");    //If we don't do this check here, the next equality comparison will break the execution
            }
            ELListBoxItem item = innerList[index];

            int i;
            int vdex = 0;
            for (i = 0; i < itemsCount; i++)
            {
                if (AcceptsItem(innerList[i]))
                {
                    vdex++;
                    if (innerList[i] == item)
                    {
                        return vdex - 1;
                    }
                }
            }
            return -1;
        }

        /// <summary>
        /// Takes a real index, and an out-of-range index throws. An item owned by another control
        /// gives false. Otherwise the kind decides: Normal gives true, and Selected or Checked
        /// compares the item with this view's value.
        /// </summary>
        public bool Contains(int index)
        {
            if ((index < 0) || (index >= POwner.innerList.Count))
            {
                throw new ArgumentOutOfRangeException("index");
            }
            ELListBoxItem item = POwner.innerList[index];

            if (item == null)
            {
                throw new ArgumentNullException("item");
            }

            if (item.POwner != POwner)
            {
                return false;
            }
            switch (kind)
            {
                case CollectionKind.Normal:
                    return true;

                case CollectionKind.Selected:
                    return item.Selected == selected;

                case CollectionKind.Checked:
                    return item.CheckState == checkState;
            }
            return false;
        }

        /// <summary>
        /// Returns the real index for a virtual one. The setter throws, so the indexer is
        /// read-only.
        /// </summary>
        public new int this[int index]    //Hides the base this[] indexer
        {
            get
            {
                return (int)InnerGetObject(index);
            }
            set
            {
                throw new NotSupportedException();
            }
        }

        /// <summary>
        /// The untyped IList members unbox obj to int, so a non-int argument, including null,
        /// throws before any lookup.
        /// </summary>
        int IList.Add(object obj)
        {
            return Add((int)obj);
        }

        int IList.IndexOf(object obj)
        {
            return IndexOf((int)obj);
        }

        bool IList.Contains(object obj)
        {
            return Contains((int)obj);
        }

        object IList.this[int index]    //We implement the this[] indexer defined in the IList explicitly
        {
            get
            {
                return this[index];
            }
            set
            {
                throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Accepts only ELListBoxItem values and throws ArgumentException otherwise.
        /// </summary>
        protected internal override void CheckValue(object value)
        {
            if (!(value is ELListBoxItem))
            {
                throw new ArgumentException("value");
            }
        }

        /// <summary>
        /// Answers a virtual index with the real index from TraduceIndex rather than with an item,
        /// which the indexer and RemoveAt cast back to int.
        /// </summary>
        protected internal override object InnerGetObject(int virtualIndex)
        {
            return TraduceIndex(virtualIndex);
        }
    }
    #endregion
}
