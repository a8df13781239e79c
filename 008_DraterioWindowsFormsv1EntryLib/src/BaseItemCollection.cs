/*
 * Presents one list box's single inner item list as one of three IList views: every item, the
 * items whose Selected flag equals a given value, or the items in a given CheckState. Filtered
 * views store no items; Count, TraduceIndex and the enumerator rescan the owner's innerList
 * through AcceptsItem on every call, so a view always reflects the current flags. Derived classes
 * supply element access through InnerGetObject, RemoveAt and CheckValue. Clear and OnChanged route
 * changes back to the owner, which brackets bulk edits with IncrementSelectionLevel and
 * DecrementSelectionLevel so that filtered views raise no events while the level is above zero.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	[Serializable()]
	public abstract class BaseItemCollection : IList
	{
		#region Common attributes
		/// <summary>
		/// The list box whose innerList every view reads; the views keep no items of their own.
		/// </summary>
		internal InnerListBox POwner;

		/// <summary>
		/// Set by whichever constructor is used and not changed here; it decides how AcceptsItem
		/// filters and which branch Clear takes.
		/// </summary>
		internal protected  BaseItemCollection.CollectionKind  kind;
		/// <summary>
		/// Filter value for Selected views: an item belongs when its Selected flag equals this.
		/// </summary>
		protected bool selected;
		/// <summary>
		/// Filter value for Checked views: an item belongs when its CheckState equals this.
		/// </summary>
		protected CheckState  checkState;

		/// <summary>
		/// Only the Normal constructor sets this true, so only Normal views call CheckNoDataSource
		/// before clearing.
		/// </summary>
		protected bool lockIfDataSource;
		#endregion
		#region Constructor/Destructor
		internal BaseItemCollection(InnerListBox owner)
		{
            this.POwner = owner;
			this.kind = BaseItemCollection.CollectionKind.Normal ;
			this.lockIfDataSource = true;
		}	
		
		internal BaseItemCollection(InnerListBox owner, bool selected) 
		{
			this.POwner = owner;
			this.selected =selected;
			this.kind = BaseItemCollection.CollectionKind.Selected;
		}
		
		internal BaseItemCollection( InnerListBox owner, CheckState  checkState)
		{
			this.POwner = owner;
			this.checkState = checkState;
			this.kind = BaseItemCollection.CollectionKind.Checked ;
		}

		#endregion

		#region Collection methods

		public virtual  void CopyTo(Array array, int index)
		{
			if (array ==  null)
			{
				throw new ArgumentNullException("array");
			}
			if (index < 0)
			{
				throw new ArgumentOutOfRangeException("index");
			}
			if (array.Rank != 1)
			{
				throw new ArgumentException("Not a lineal array", "array");
			}
			// Validates arguments only; derived classes do the copying. With Count 3 and index 2
			// the array needs Length 5 or more, because Length equal to index plus Count is
			// accepted.
			if (array.Length < (index + this.Count))
			{
				throw new ArgumentOutOfRangeException("index");
			}
		}

		/// <summary>
		/// For filtered views this is a full scan of innerList, so reading Count inside a loop
		/// costs linear time on every read.
		/// </summary>
		public int Count
		{
			get { return RealCount(); }
		}


		
		public void  Clear()
		{
			if(lockIfDataSource)
			{
				POwner.CheckNoDataSource();
			}

			InnerCollection innerListBoxItems = POwner.innerList;
			
			if(innerListBoxItems.Count == 0)
			{
				return;
			}	

			// Normal view: the whole list is emptied, with each item detached from its owner
			// first.
			if(this.kind == CollectionKind.Normal)
			{
				for(int i = 0; i< innerListBoxItems.Count; i++)	
				{   
					
					innerListBoxItems[i].POwner= null;
					
				}

				// Read before clearing, because afterward nothing is selected to compare against;
				// the selection events fire only if something had been selected.
				int oldSelectedIndex = POwner.SelectedIndex;

				POwner.ClearInnerList();		

				POwner.RefreshView( null, true);	

				if(oldSelectedIndex != -1)
				{
					OnChanged( true);
				}
				
			}
			else if(this.kind == CollectionKind.Selected)
			{
				// Selected view: clearing sets every item to the opposite of the filter value, so
				// a view of selected items leaves every item deselected. Raising the selection
				// level keeps the per-item changes from raising events.
				POwner.IncrementSelectionLevel();

				try
				{
					foreach(ELListBoxItem innerListBoxItem in innerListBoxItems)
					{
						innerListBoxItem.Selected = ! this.selected;
					}

					POwner.Invalidate();
				}
				finally
				{
					POwner.DecrementSelectionLevel();
				}
				
			}
			else if(this.kind == CollectionKind.Checked)
			{
				bool raiseEvents = false;
				// Checked view: items in this state move to the owner's next state. If the next
				// state equals the current one, nothing can change and the loop is skipped.
				CheckState newState = POwner.GetNextCheckedState(this.checkState);
				
				if(newState != this.checkState)
				{
					POwner.IncrementSelectionLevel();
				
					try
					{
						foreach(ELListBoxItem innerListBoxItem in innerListBoxItems)
						{
							if(innerListBoxItem.CheckState == this.checkState)
							{
								innerListBoxItem.CheckState = newState;
								raiseEvents = true;
							}
						}
						POwner.Invalidate();
					}
					finally
					{
						POwner.DecrementSelectionLevel();
					}
			
					// Raised after DecrementSelectionLevel so that OnChanged sees the level back
					// at its earlier value, and only when at least one item changed.
					if(raiseEvents)
						OnChanged(false);
				}
			}
		}

		public bool IsReadOnly
		{
			get { return false; }
		}

		public bool    IsFixedSize   
		{
			get { return false; }
		}

		public object SyncRoot
		{
			get { return this; }
		}

		public bool IsSynchronized
		{
			get { return false; }
		}
		
		public IEnumerator GetEnumerator()
		{
			return new Enumerator(this);
		}

		/// <summary>
		/// Walks virtual indices 0 to RealCount minus one through InnerGetObject. A null object
		/// ends the walk as if the end had been reached, and Current throws before the first
		/// MoveNext and after the last.
		/// </summary>
		protected internal class Enumerator : IEnumerator
		{
			protected BaseItemCollection owner;
			protected int index;
			protected object current;

			public Enumerator(BaseItemCollection owner)
			{
				this.owner = owner;
				this.Reset();
			}

			public void Reset()
			{
				this.index = -1;
				this.current = null;
			}

			public object Current
			{
				get
				{
					if (this.current == null) 
					{
						throw(new InvalidOperationException("Invalid enumerator state"));
					}
					return this.current;
				}
			}

			public bool MoveNext()
			{
				this.index++;
				if (this.index < owner.RealCount())
				{
					this.current = owner.InnerGetObject(this.index);
				}
				else 
				{
					this.current = null;
				}
				return this.current != null;
			}
		}
		#endregion

		#region IList Members

		/// <summary>
		/// The value-based IList members and the untyped indexer throw NotSupportedException; only
		/// RemoveAt is left to derived classes.
		/// </summary>
		int System.Collections.IList.Add(object value)
		{
			throw new NotSupportedException();
		}

		bool System.Collections.IList.Contains(object value)
		{
			throw new NotSupportedException();
		}

		int System.Collections.IList.IndexOf(object value)
		{
			throw new NotSupportedException();
		}

		void System.Collections.IList.Insert(int index, object value)
		{
			throw new NotSupportedException();
		}

		void System.Collections.IList.Remove(object value)
		{
			throw new NotSupportedException();
		}

		public abstract  void   RemoveAt(int index);

		object System.Collections.IList.this[int index]
		{
			get
			{
				throw new NotSupportedException();
			}
			set
			{
				throw new NotSupportedException();
			}
		}

		#endregion

		#region Specific

		/// <summary>
		/// Private backing delegate behind the Changed accessors; OnChanged invokes it.
		/// </summary>
		private event EventHandler Change;
		
		public event EventHandler Changed
		{
			add
			{
				Change += value;
			}
			remove
			{
			
				Change -= value;
			}
		}
		
		/// <summary>
		/// Normal views always proceed; filtered views proceed only when an owner exists and its
		/// selectionLevel is zero or below. A selection change raises Changed and then the owner's
		/// SelectedIndex, SelectedKey and SelectedValue events. Otherwise, only a Checked view
		/// raises CheckedItemsChanged.
		/// </summary>
		internal protected void OnChanged(bool SelectionChanged)
		{
			if(this.kind == CollectionKind.Normal || (POwner != null && POwner.selectionLevel <= 0))
			{
				if(SelectionChanged)
				{
					if(Change != null)
						Change(this, EventArgs.Empty);

					POwner.RaiseOnSelectedIndexChanged();
					POwner.RaiseOnSelectedKeyChanged();
					POwner.RaiseOnSelectedValueChanged();
				}
				else if(this.kind == CollectionKind.Checked)
				{
					POwner.RaiseOnCheckedItemsChanged();
				}
			}
		}
		
		/// <summary>
		/// Null items are never accepted; a Normal view accepts every other item.
		/// </summary>
		internal protected bool AcceptsItem(ELListBoxItem item)
		{
			if(item == null)
				return false;

			if(this.kind == CollectionKind.Normal)
			{
				return true;
			}
			else if(this.kind == CollectionKind.Checked)
			{
				return item.CheckState == this.checkState;
			}
			else if(this.kind == CollectionKind.Selected)
			{
				return item.Selected== this.selected;
			}
			else
			{
				return false;
			}
		}

		internal protected ELListBoxItem  ByIndex(int virtualIndex)
		{
			int realIndex;

			realIndex = TraduceIndex(virtualIndex);

			if(realIndex == -1)
				return null;

			return POwner.innerList[realIndex];
		}
		
		/// <summary>
		/// Maps a position in this view to a position in innerList, or returns -1 when the position
		/// is out of range. Example: with Selected flags false, true, false, true and a view of
		/// selected items, virtual index 1 counts down to zero at item 1 and returns 3.
		/// </summary>
		internal protected int  TraduceIndex(int virtualIndex)
		{
			InnerCollection innerListBoxItems = POwner.innerList;

			if(virtualIndex < 0)
			{
				return -1;
			}
			
			if(this.kind == CollectionKind.Normal)
			{
				if(innerListBoxItems.Count <= virtualIndex)
				{
					return -1;
				}
				return virtualIndex;
			}
			else
			{
				for(int i = 0; i < innerListBoxItems.Count; i++ )
				{
					if(this.AcceptsItem(innerListBoxItems[i]))
					{
						if(virtualIndex == 0)
							return i;
						else
							virtualIndex--;
					}
				}
				return -1;				
			}
		}
		
		internal protected int RealCount()
		{
			int tRes;

			InnerCollection innerListBoxItems = POwner.innerList;

			if(this.kind == CollectionKind.Normal)
			{
				return innerListBoxItems.Count;
			}
			tRes = 0;
			for(int i = 0; i < innerListBoxItems.Count; i++ )
			{
				if(this.AcceptsItem(innerListBoxItems[i]))
				{
					tRes++;
				}
			}  
			return tRes;
		}
		internal protected abstract void CheckValue(Object value);
		internal protected abstract object InnerGetObject(int virtualIndex);
		
		/// <summary>
		/// Records which of the three constructors built the view.
		/// </summary>
		internal protected enum CollectionKind
		{
			
			/// <summary>
			/// Representa una col·lecció normal
			/// </summary>
			Normal,
			/// <summary>
			/// Els elements forman part de la selecció o no, depenen de "selected"
			/// </summary>
			Selected,
			/// <summary>
			/// Els elements estan chequejats o no, depenen de "checked"
			/// </summary>
			Checked,
			
		}

		#endregion
	}
}
