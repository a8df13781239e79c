/*
 * Holds the ELTabPage objects of a tab control and keeps the owner's selected index consistent as
 * pages are added or removed. Parent is the owner; when it is set, it is cast to ELTab, and
 * refresh requests are forwarded to it. Add picks a first selection when none exists, and Remove
 * moves the selection before taking the page out. The CollectionBase hooks raise CollectionChanged
 * after inserts, removals and replacements.
 */
namespace Draterio.Windows.Forms.v1.EntryLib
{
	using System;
	using System.Collections;
	using System.ComponentModel;
	using System.Drawing;
	//******************************
	/// <summary>
	/// Summary description for ELTabPageCollection.
	/// </summary>
	[Serializable()]
	public class ELTabPageCollection : CollectionBase , Common.IRefreshable
	{        
		#region IRefreshable Members
		internal Common.IRefreshable Parent = null;
        public void DoRefresh()
        {
            // Refresh requests are forwarded to the owner; with no Parent they do nothing.
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }
		public void DoRefresh(Rectangle RefreshRactangle)
		{
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }
		#endregion



        //****
        #region Add
        public void Add(ELTabPage NewELTabPage)
        {
            List.Add(NewELTabPage);
            NewELTabPage.UpdateSize();
            if (Parent != null)
            {
                //If there was no selected item so far, select new item .
                if (((ELTab)Parent).SelectedTabPageIndex == -1)
                {
                    ELTab TabControl = ((ELTab)Parent);

                    //we should find the first visible item and select it.
                    for (int Index = 0; Index < TabControl.TabPages.Count; Index++)
                    {
                        if (TabControl.TabPages[Index].Visible)
                        {
                            TabControl.SelectedTabPageIndex = Index;
                            break;
                        }
                    }
                }
                else
                {
                    ((ELTab)Parent).UpdateTabSelection(false);
                }
            }
        }
        #endregion
        //************************************

        //***********
        #region Remove
        public void Remove(ELTabPage AELTabPage)
        {
            // The selection is adjusted while the page is still in the list, so every index below
            // is a position before removal.
            if (AELTabPage.Selected)
            {
                int ItemIndex = List.IndexOf(AELTabPage);

                // Example: with three pages and the selected one at index 2, the selection becomes
                // 1. With the selected page at index 0, the index stays 0, which after removal
                // points at the page that was at index 1. When only one page remains, the
                // selection is cleared to -1.
                if (List.Count > 1)
                {
                    if (ItemIndex > 0 || ItemIndex == List.Count)
                    {
                        ((ELTab)Parent).SelectedTabPageIndex = ItemIndex - 1;
                    }
                    else
                    {
                        ((ELTab)Parent).SelectedTabPageIndex = ItemIndex;
                    }
                }
                else
                {
                    ((ELTab)Parent).SelectedTabPageIndex = -1;
                }
            }
            else
            {
                // A page removed in front of the selection shifts it down by one, so the selection
                // keeps the same page: with the selection at 2, removing the page at 0 gives 1.
                // Removals after the selection leave it unchanged.
                if (((ELTab)Parent).SelectedTabPageIndex > List.IndexOf(AELTabPage))
                {
                    ((ELTab)Parent).SelectedTabPageIndex = ((ELTab)Parent).SelectedTabPageIndex - 1;
                }

            }
            // Removing through List runs OnRemoveComplete, which raises CollectionChanged.
            List.Remove(AELTabPage);
        }

        #endregion
        //************************************
        //************************************
        //************************************
        #region Enhanced Collection Methods

        //*********************
        #region Item

        public ELTabPage this[int index]
        {
            get
            {
                // An out-of-range index throws from List, and the cast assumes only ELTabPage
                // objects are stored.
                return (ELTabPage)List[index];
            }
        }
        #endregion
        //*********************
        #region IndexOf
        public int IndexOf(ELTabPage AELTabPage)
        {
            return List.IndexOf(AELTabPage);
        }
        #endregion
        //*********************
        #region Contains
        public bool Contains(ELTabPage AELTabPage)
        {
            return List.Contains(AELTabPage);
        }
        #endregion
        //*********************

        #endregion
        #region Change Events

        // Fires the CollectionChange event.
        [Browsable(false)]
		public event CollectionChangeEventHandler CollectionChanged;

        /// <summary>
        /// These CollectionBase hooks run after the inner list has changed, so handlers see the
        /// updated contents. Clear is not routed through them, so clearing the collection raises no
        /// CollectionChanged.
        /// </summary>
        protected override void OnInsertComplete(int index, object value)
        {
            OnCollectionChanged(new CollectionChangeEventArgs(CollectionChangeAction.Add, value));
        }

        protected override void OnRemoveComplete(int index, object value)
        {
            OnCollectionChanged(new CollectionChangeEventArgs(CollectionChangeAction.Remove, value));
        }

        protected override void OnSetComplete(int index, object oldValue, object newValue)
        {
            // A replacement is reported as Refresh and carries only the new element; the old one
            // is not passed on.
            OnCollectionChanged(new CollectionChangeEventArgs(CollectionChangeAction.Refresh, newValue));
        }

        protected virtual void OnCollectionChanged(CollectionChangeEventArgs e)
        {
            // The event is null when nobody has subscribed.
            if (CollectionChanged != null)
            {
                CollectionChanged(this, e);
            }
        }

        #endregion
        //************************************
    }
}
