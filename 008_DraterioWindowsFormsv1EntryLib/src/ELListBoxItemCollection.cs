using System;
using System.Windows.Forms;
using System.Security.Permissions;
namespace Draterio.Windows.Forms.v1.EntryLib{
	/// <summary>
	/// Represent a collection of items.
	/// Can be used to enumerate all contents.
	/// Also can be used to enumerate just the selected or the checked items
	/// </summary>
	[Serializable()]	
	public class ELListBoxItemCollection : BaseItemCollection, System.Collections.IList{
		/// <summary>
		/// Initializes a new list box item collection for the specified list box
		/// and checkstate
		/// </summary>
		/// <param name="owner">the list box the collection belongs to</param>
		/// <param name="checkState">the representative checkstate</param>
		public ELListBoxItemCollection(InnerListBox owner, CheckState checkState) : base(owner, checkState){}
		/// <summary>
		/// Initializes a new list box item collection for the specified list box
		/// and selected or unselected items
		/// </summary>
		/// <param name="owner">the list box the collection belongs to</param>
		/// <param name="selected">
		/// true for selected items; false for unselected items
		/// </param>
		public ELListBoxItemCollection(InnerListBox owner, bool selected) : base(owner, selected){}
		/// <summary>
		/// Initializes a new list box item collection for the specified list box
		/// </summary>
		/// <param name="owner">the list box this collection belongs to</param>
		public ELListBoxItemCollection(InnerListBox owner): base(owner){}


		/// <summary>
		/// Copies the collection items from the given position on the specified array.
		/// </summary>
		/// <param name="array">The array to be used as destination of copy.</param>
		/// <param name="index">The position to start copying</param>
		public override void CopyTo(Array array, int index) {
			base.CopyTo(array, index);

			InnerCollection c = POwner.innerList;
			for (int n = 0; n < c.Count; n++) {
				if (AcceptsItem(c[n]))
					array.SetValue(c[n], index++);
			}		
		}

		/// <summary>
		/// Add the specific <see cref="ELListBoxItem"/> to the Collection. If it is a collection
		/// belonging to selected or checked items and the specific item belongs to the control 
		/// can change the SelectState or CheckState of that item.
		/// </summary>
		/// <param name="item">The new <see cref="ELListBoxItem"/> be added.</param>
		/// <returns>The Physical index of the new item if it is a Collection of all
		/// items. Otherwise returns -1.</returns>
		public int Add(ELListBoxItem item) {
			if(this.lockIfDataSource)
				POwner.CheckNoDataSource();

			if(item == null)
				throw new ArgumentNullException("item");

			int target = -1; //return value
			switch(kind){
				case CollectionKind.Normal:
					/* if item added is from other control, removes it and insert it
					 * on this */
					if(item.POwner != POwner){
						// The item is detached from any previous control before it is taken over
						// here.
						item.Remove();
						item.POwner = POwner;
						POwner.innerList.Add(item);
						// The new item is appended last, so its physical index is the last
						// position of the inner list.
						target = POwner.innerList.Count - 1;
						POwner.RefreshView(item, true);

						// Propagating the event
						this.OnChanged(false);
					}
					break;
				case CollectionKind.Selected:
					// For the selected and checked kinds, Add only changes the item's state and
					// always returns -1.
					if(item.POwner != POwner)
						throw new ArgumentException("Item doesn't belongs to this control");
					
					if(item.Selected != selected)
						item.Selected = selected;
					break;
				case CollectionKind.Checked:
					if(item.POwner != POwner)
						throw new ArgumentException("Item doesn't belongs to this control");

					if(item.CheckState != checkState)
						item.CheckState = checkState;
					break;
			}
			return target;
		}

		/// <summary>
		/// Add the object as a ELListBoxItem to the innercollection.
		/// </summary>
		/// <param name="value">The new object to be added</param>
		/// <returns>The related position on the <see cref="EntryListBox"/> items.</returns>
		public int Add(object value) {
			return Add(new ELListBoxItem(value));
		}

		/// <summary>
		/// Remove the item at the given position
		/// </summary>
		/// <param name="index">the index position of the item to be removed</param>
		public override void RemoveAt(int index) {	
			if(this.lockIfDataSource)
				POwner.CheckNoDataSource();

			//Verifies if the index is valid and if item is the right type
			ELListBoxItem o = ((ELListBoxItem)InnerGetObject(index));
			// InnerGetObject yields null for an index outside this collection, which is reported
			// here as out of range.
			if(o == null)
				throw new ArgumentOutOfRangeException("index");

			Remove(o);
		}


		/// <summary>
		/// Removes the given item
		/// </summary>
		/// <param name="item">The <see cref="ELListBoxItem"/> to be removed.</param>
		public void Remove(ELListBoxItem item) {
			if(this.lockIfDataSource)
				POwner.CheckNoDataSource();

			if(item == null)
				throw new ArgumentNullException("item");
			if(item.POwner != POwner)
				throw new ArgumentException("Item not owned by this Control. Can't be " +
					"removed.", "item");
			if(kind == CollectionKind.Normal){
				// Selection and check state are cleared while the item still belongs to this
				// control, before POwner is set to null below.
				if(item.Selected)
					item.Selected = false;

				if (item.CheckState != CheckState.Unchecked)
					item.CheckState = CheckState.Unchecked;
                
				item.POwner = null;

				bool conta = false;
				// The position is compared before the item leaves the inner list, because every
				// later index shifts down by one once it is removed. OnChanged is told whether the
				// removed item sat before the selected index.
				if(POwner.innerList.IndexOf(item) < POwner.SelectedIndex)
					conta = true;
				POwner.innerList.Remove(item);

				POwner.RefreshInnerList();
                POwner.RefreshView(null, false);

				// Propagating the event
				this.OnChanged(conta);

			}
			else if(kind == CollectionKind.Selected){
				/* if the item represented as selected and the collection 
				 * represents selected the state must be changed*/
				if(item.Selected == selected)
					item.Selected = !selected;
			}
			else if(kind == CollectionKind.Checked){
				/* if the item is on the checked collection, it must change
				 
				 * and moves to other state */
				if(item.CheckState == checkState)
					 item.CheckState =  POwner.GetNextCheckedState(checkState);
			}
		}

		/// <summary>
		/// Returns the posiiton of the given item on the collection
		/// </summary>
		/// <param name="item">The item to get the position</param>
		/// <returns>The position of the item on the collection</returns>
		public int IndexOf(ELListBoxItem item) {
			if(item == null)
				throw new ArgumentNullException("item");
			// Items owned by another control, or by none, are never part of this collection.
			if(item.POwner != POwner)
				return -1;
			int iLocal = 0;
			int target = 0;
			
			// The position counts only the items this collection accepts, so it is a virtual
			// index. For example, with A (selected), B and C (selected), C is at position 1 in the
			// selected collection and at 2 in the full list.
			for(iLocal = 0; iLocal < POwner.innerList.Count ; iLocal ++){
				if(AcceptsItem(POwner.innerList[iLocal])){
					target++;
					if(POwner.innerList[iLocal] == item)
						return target - 1;
				}
			}
			return -1;
		}


		/// <summary>
		/// Verify if the collection contains the specified
		/// </summary>
		/// <param name="item">The item to verify presence</param>
		/// <returns>true if the item belongs to the collection; otherwise false</returns>
		public bool Contains(ELListBoxItem item) {
			if(item == null)
				throw new ArgumentNullException("item");

			if(item.POwner != POwner)
				return false;

			// Every owned item counts for the full collection; the filtered kinds test the item's
			// current state.
			if(kind == CollectionKind.Normal)
				return true;
			else if(kind == CollectionKind.Selected)
				return (item.Selected == selected);
			else if(kind == CollectionKind.Checked)
				return (item.CheckState == checkState);

			return false;
		}


		/// <summary>
		/// Inserts the given item at the given position
		/// </summary>
		/// <param name="pos">the position to insert</param>
		/// <param name="item">the item to be inserted</param>
		public void Insert(int pos, ELListBoxItem item) {	
			if(this.lockIfDataSource)
				POwner.CheckNoDataSource();

			// Only the full collection has a positional order that an insert can target.
			if(kind != CollectionKind.Normal)
				throw new NotSupportedException("Only Items collection supports inserting");

			if(item == null)
				throw new ArgumentNullException("item");

			/* a sorted control places the item itself */
			if(this.POwner.Sorted){
				Add(item);
				return;
			}

			// An item already owned by this control is not moved or duplicated.
			if(item.POwner != POwner){
				item.Remove();
				item.POwner = POwner;
				POwner.innerList.Insert(pos, item);
				POwner.RefreshView(null, false);

				// Propagating the event
				this.OnChanged(false);
			}
		}


		/// <summary>
		/// Gets or Sets an item on a given index of the collection
		/// </summary>
		public ELListBoxItem this [int index]{
			get{
				return ((ELListBoxItem)InnerGetObject(index));
			}
			set{
				if(this.lockIfDataSource)
					POwner.CheckNoDataSource();

				if(kind != CollectionKind.Normal)
					throw new NotSupportedException();

				// The index is checked before anything is removed, so a bad index leaves the list
				// unchanged.
				if(index < 0 || index >= POwner.innerList.Count)
					throw new ArgumentOutOfRangeException("index");
				
				if(value == null)
					throw new ArgumentNullException("value");

				// A replacement is a RemoveAt followed by an Insert at the same index. On a sorted
				// control, Insert falls back to Add, so the new item may not end up at this index.
				RemoveAt(index);
				Insert(index, value);
			}
		}

		//
		//  Implementation of IList
		//

		#region IList Members

		int System.Collections.IList.Add(object obj) {
			// Unlike the public Add(object), which wraps any value in a new item, this cast
			// requires the value to already be an ELListBoxItem.
			return Add((ELListBoxItem) obj);
		}

		int System.Collections.IList.IndexOf(object obj) {
			return IndexOf((ELListBoxItem)obj);
		}

		bool System.Collections.IList.Contains(object obj) {
			return Contains((ELListBoxItem)obj);
		}

		void System.Collections.IList.Insert(int pos, object value) {
			Insert(pos, (ELListBoxItem)value);
		}

		object System.Collections.IList.this[int index] {
			get {
				return this[index];
			}
			set {
				this[index] = (ELListBoxItem)value;
			}
		}

		protected internal override void CheckValue(object value) {
			if(!(value is ELListBoxItem))
				throw new ArgumentException("value");
		}

		#endregion
		
		#region BaseItemCollection members

		/// <summary>
		/// Return the requested item considering the virtual index 
		/// of the collection.
		/// </summary>
		/// <param name="virtualIndex">The virtual index of the requested item.</param>
		/// <returns>The requested item, or null if the index is not valid.</returns>
		/// <seealso cref="BaseItemCollection.InnerGetObject"/>
		protected internal override object InnerGetObject(int virtualIndex) {

			// A negative result means the virtual index has no matching item.
			int pos = TraduceIndex(virtualIndex);
			if(pos >= 0)
				return POwner.innerList[pos];
			else
				return null;
		}

		#endregion

	}
}
