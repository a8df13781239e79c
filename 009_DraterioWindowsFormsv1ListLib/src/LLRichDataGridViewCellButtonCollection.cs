/*
 * Holds the buttons of a rich grid cell as a typed list and passes refresh requests upward. Each
 * button that is inserted or set gets this collection as its Parent. Every insert, removal or
 * replacement then asks the collection's own Parent to repaint.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
	using System;
	using Draterio.Windows.Forms.v1.Common;
	using System.Collections;
	using System.Drawing;

	#region LLRichDataGridViewCellButtonCollection
    /// <summary>
    /// Collection for Self Used Buttons in the Listview.
    /// </summary>
    [Serializable]
    public class LLRichDataGridViewCellButtonCollection : CollectionBase , IRefreshable
	{
		/// <summary>
		/// Stays null until an owner assigns it, and while it is null both DoRefresh overloads do
		/// nothing.
		/// </summary>
		internal IRefreshable Parent;
		
		#region IRefreshable Members

		public void DoRefresh()
		{
			if (Parent != null) Parent.DoRefresh();
		}

		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if (Parent != null) Parent.DoRefresh(RefreshRactangle);
		}

		#endregion

		public void Add(LLRichDataGridViewCellButton NewLLRichDataGridViewCellButton)
		{
			base.List.Add(NewLLRichDataGridViewCellButton);
		}
		
		public void Remove(LLRichDataGridViewCellButton ALLRichDataGridViewCellButton)
		{
			base.List.Remove(ALLRichDataGridViewCellButton);
		}
		
	    public LLRichDataGridViewCellButton this[int index]
		{
			get { return ((LLRichDataGridViewCellButton)(base.List[index])); }
		}
		
		#region CollectionBase
		
		protected override void OnInsertComplete(int index, Object value)
		{
			((LLRichDataGridViewCellButton)value).Parent = this;
			DoRefresh();
		}
		
		/// <summary>
		/// Removal only triggers a repaint; the removed button's Parent is left unchanged.
		/// </summary>
		protected override void OnRemoveComplete(int index, Object value)
		{
			DoRefresh();
		}
		
		protected override void OnSetComplete(int index, Object oldValue, Object newValue)
		{
			((LLRichDataGridViewCellButton)newValue).Parent = this;
			DoRefresh();
		}
		#endregion
		
	}
	#endregion
}
