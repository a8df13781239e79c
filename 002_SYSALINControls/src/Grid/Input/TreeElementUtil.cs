using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Helper-functions class to facilitate look up and handling of elements
	/// inside the TreeListView.
	/// </summary>
	public class TreeElementUtil
	{
		/// <summary>
		/// Helper-function to return the y-pos of a row.
		/// </summary>
		/// <param name="row">Row that the y-pos should be calculated for.</param>
		/// <param name="groups">Group collection to look through.</param>
		/// <param name="groupHeight">Adjusted height of a group-row.</param>
		/// <param name="y">Y-pos of the row relative to the entire set of rows.</param>
		/// <param name="found">True if the row was found, otherwise false.</param>
		public static void FindYPosInGroups(TreeListRow row, TreeListGroupCollection groups, int groupHeight,
			ref int y, ref bool found)
		{
			// Walks groups in display order and accumulates y; the caller seeds y and found, so
			// repeated calls continue from the running total.
			foreach (TreeListGroup grp in groups)
			{
				// Stops the remaining groups once a nested call has located the row, so y holds
				// the offset above that row.
				if (found)
					break;
				
				/// Add the height of a group before processing its children.
				y += groupHeight;

				/// If we have children, process them.
				if (grp.Children.Count > 0 && grp.IsExpanded == true)
					FindYPosInGroups(row, grp.Children, groupHeight, ref y, ref found);
				
				/// Look for the row inside of this group.
				else 
				{
					// Rows are only scanned for leaf or collapsed groups, so a row inside a
					// collapsed group that has child groups is never found.
					foreach (TreeListRow r in grp.Rows)
					{
						// Reference comparison: y stops at the top edge of the row, not below it.
						if (row == r)
						{
							found = true;
							break;
						}

						// Rows passed over in an expanded group add their own heights, so variable
						// row heights are honoured.
						if (grp.IsExpanded == true)
							y += r.Height;
					}
				}
			}
		}

		/// <summary>
		/// Helper-function to return the y-pos of a row.
		/// </summary>
		/// <param name="row">Row that the y-pos should be calculated for.</param>
		/// <param name="rows">Row collection to look through.</param>
		/// <param name="y">Y-pos of the row relative to the entire set of rows.</param>
		/// <param name="found">True if the row was found, otherwise false.</param>
		public static void FindYPosInRows(TreeListRow row, TreeListRowCollection rows,
			ref int y, ref bool found)
		{
			// Depth-first walk over the visible tree; collapsed subtrees contribute no height.
			foreach (TreeListRow r in rows)
			{
				if (found)
					break;

				// y is not increased for the matching row, so it ends at the row's top edge.
				if (row == r)
				{
					found = true;
					break;
				}

				y += r.Height;

				// Children are visited right after their parent, matching on-screen order.
				if (r.HasChildren && r.IsExpanded == true)
					FindYPosInRows(row, r.Children, ref y, ref found);
			}
		}
	}
}
