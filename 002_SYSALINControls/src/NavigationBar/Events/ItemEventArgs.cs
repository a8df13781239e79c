/*
 * Carries one Item with an event; the item is set at construction and is read-only afterwards.
 */
using System;

namespace SYSALIN.Controls.NavigationBar.Events
{
	public class ItemEventArgs: EventArgs
	{
		private Item item;
		public ItemEventArgs(Item item)
		{
			this.item = item;
		}
	
		#region Public properties
		
		public Item Item
		{
			get{return this.item;}
		}
		#endregion
	}
}
