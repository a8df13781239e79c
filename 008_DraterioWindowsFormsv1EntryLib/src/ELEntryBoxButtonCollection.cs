using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using Draterio.Windows.Forms.v1.Common;
namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>Provides a collection of ELEntryBoxButtons used by Draterio Entry Box</summary>
	[Serializable()]
	public class ELEntryBoxButtonCollection: CollectionBase , IRefreshable
	{
		/// <summary>
		/// This is set by the owning entry box. While it is null, refreshes are dropped.
		/// </summary>
		internal IRefreshable Parent=null;
		/// <summary>Refreshes the parent.</summary>
		public void DoRefresh()
		{
			if(Parent!=null)
				Parent.DoRefresh();
		}
		/// <summary>Refreshes the parent.</summary>
		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if(Parent!=null)
				Parent.DoRefresh(RefreshRactangle);
		}

		#region collection methods

		/// <summary>Adds a new ELEntryBoxButton to the collection.</summary>
		public void Add(ELEntryBoxButton NewELEntryBoxButton)
		{
			List.Add(NewELEntryBoxButton);
		}
		/// <summary>Removes an ELEntryBoxButton from the collection.</summary>
		public void Remove(ELEntryBoxButton AELEntryBoxButton)
		{
			List.Remove(AELEntryBoxButton);
		}
		/// <summary>An index property to get more than one ELEntryBoxButton.</summary>
		public ELEntryBoxButton this[int index]
		{
			get{return((ELEntryBoxButton)List[index]);}
		}
		#endregion///collection methods

		#region events
		/// <summary>Event call on completed insert.</summary>
		protected override void OnInsertComplete(int index, object value)
		{
			((ELEntryBoxButton)value).Parent=this;
			DoRefresh();
		}
		/// <summary>Event call on completed remove.</summary>
		protected override void OnRemoveComplete(int index, object value)
		{
			DoRefresh();
		}
		/// <summary>Event call on completed set.</summary>
		protected override void OnSetComplete(int index, object oldValue, object newValue)
		{
			((ELEntryBoxButton)newValue).Parent=this;
			DoRefresh();
		}
		#endregion///events

	}//ELEntryBoxButtonCollection
	
}
