/*
 * Event data carrying one tree-list group, which handlers can read or replace through the settable
 * Group property.
 */
using SYSALIN.Controls.Grid.Data;
using System;

namespace SYSALIN.Controls.Grid.Events
{
	public class GroupEventArgs : EventArgs
	{
		protected TreeListGroup group;
		public TreeListGroup Group {
			get { return group; }
			set { group=value; }
		}

		public GroupEventArgs(TreeListGroup group)
		{
			this.group=group;
		}
	}
}
