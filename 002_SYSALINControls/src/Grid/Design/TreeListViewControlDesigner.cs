/*
 * Design-time support for TreeListView. Initialize keeps the control and listens for component
 * removal, so deleting a column component also drops it from the control's Columns. GetHitTest
 * claims mouse input over the column header strip and remembers the column under the pointer.
 * OnMouseDragEnd then, after such a claim, reports a Columns change and selects that column.
 * AssociatedComponents and ActionLists expose the columns and the add-column menu to the host.
 */
namespace SYSALIN.Controls.Grid.Design
{
    using System.Collections;
    using System.ComponentModel;
    using System.ComponentModel.Design;
    using System.Drawing;
    using System.Drawing.Design;
    using System.Reflection;
    using System.Windows.Forms.Design;
    using System.Windows.Forms;
    using SYSALIN.Controls.Grid.Data;
    using SYSALIN.Controls.Grid;

    public class TreeListViewControlDesigner : ControlDesigner
	{
		private TreeListView treeList;

		/// <summary>
		/// Set by GetHitTest and read by OnMouseDragEnd, so it tells whether the last hit test
		/// landed on the headers.
		/// </summary>
		private bool dirty;
		private TreeListColumn lastSelectedColumn;

		public override void Initialize(IComponent component)
		{
			base.Initialize(component);
			treeList = component as TreeListView;

			IComponentChangeService ccs = (IComponentChangeService)GetService(typeof(IComponentChangeService));
			// Hook into the ComponentRemoving event
			ccs.ComponentRemoving += new ComponentEventHandler(ccs_ComponentRemoving);
		}

		void ccs_ComponentRemoving(object sender, ComponentEventArgs e)
		{
			if (e.Component is TreeListColumn)
			{
				treeList.Columns.Remove(e.Component as TreeListColumn);
			}
		}

		/// <summary>
		/// Gets the collection of components associated with the component managed by the designer.
		/// </summary>
		public override System.Collections.ICollection AssociatedComponents
		{
			get
			{
				// Starts from the base list and appends each column, so the host treats the
				// columns as belonging to the control.
				ArrayList c = new ArrayList(base.AssociatedComponents);
				foreach (TreeListColumn col in TreeListViewControl.Columns)
				{
                    c.Add(col);
				}

				return c;
			}
		}

		/// <summary>
		/// Gets the design-time action lists supported by the component associated with the designer.
		/// </summary>
		public override DesignerActionListCollection ActionLists
		{
			get
			{
				return new DesignerActionListCollection(new DesignerActionList[] {
                    new TreeListViewDesignerActionList(this.Component)
                });

			}
		}

		private TreeListView TreeListViewControl
		{
			get
			{
				return Control as TreeListView;
			}
		}

		protected override bool GetHitTest(Point point)
		{
			// Converts the incoming screen point to client coordinates so it can be compared with
			// header and column bounds.
			point = this.Control.PointToClient(point);

			if (this.TreeListViewControl.ShowColumnHeaders)
			{
				if (this.TreeListViewControl.Columns.Count > 0)
				{
					if (point.Y <= this.TreeListViewControl.GetRenderContext().ColumnHeaders.Bottom &&
						point.Y >= this.TreeListViewControl.GetRenderContext().ColumnHeaders.Top)
					{
						// The horizontal range runs from the first column's left edge to the total
						// width of the visible columns.
						if (point.X >= this.TreeListViewControl.Columns[0].Bounds.X && point.X <= this.TreeListViewControl.Columns.GetVisibleColumnsWidth())
						{
							dirty = true;
							// find the column
							lastSelectedColumn = this.TreeListViewControl.Columns.GetColumnByXCoord(point.X);
							// Returning true lets the control itself receive the mouse at design
							// time, so header clicks reach it.
							return true;
						}
					}
				}
			}

			dirty = false;
			return base.GetHitTest(point);
		}

		protected override void OnMouseDragEnd(bool cancel)
		{
			if (dirty)
			{
				IComponentChangeService ccs = (IComponentChangeService)GetService(typeof(IComponentChangeService));
				try
				{
					// Reports a Columns change so the designer records whatever the drag altered;
					// any exception from the notification is swallowed.
					ccs.OnComponentChanged(TreeListViewControl, TypeDescriptor.GetProperties(TreeListViewControl)["Columns"], null, null);
				}
				catch (System.Exception)
				{ }

				if (lastSelectedColumn != null)
				{
					ISelectionService selectionService = GetService(typeof(ISelectionService)) as ISelectionService;
					// Making the column the selected component shows it in the property grid.
					selectionService.SetSelectedComponents(new object[] { lastSelectedColumn }, SelectionTypes.Click);
				}
			}
			else
			{
				base.OnMouseDragEnd(cancel);
			}
		}
	}
}
