using System;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Input
{
	internal class InputHandlerBase
	{
		protected TreeListView treeListView;

		public InputHandlerBase(TreeListView treeListView)
		{
			this.treeListView = treeListView;
		}

		/// <summary>
		/// Helper-function to return the index of the active row.
		/// </summary>
		protected int GetActiveSelectedRowIndex()
		{
			// Returns 0 when nothing is active, so range selection then anchors at the first row.
			if (this.treeListView.ActiveElement == null)
				return 0;

			return this.treeListView.ActiveElement.SelectionIndex;
		}

		/// <summary>
		/// Helper-function to return the index of the active column.
		/// </summary>
		protected int GetActiveSelectedColIndex()
		{
			if (this.treeListView.ActiveElement == null)
				return 0;

			// Assumes the active element is a cell; an active row makes this cast throw.
			return ((TreeListCell)this.treeListView.ActiveElement).ParentColumn.VisibleIndex;
		}

		/// <summary>
		/// Returns the highest selected index if reading right to left or the lowest selected
		/// index if reading left to right.
		/// </summary>
		protected int GetMaxIndexOfSelectedRows()
		{
			if (this.treeListView.SelectedElements.Count == 0)
				return 0;

			TreeListElement firstElement = this.treeListView.SelectedElements[0];
			TreeListElement lastElement = this.treeListView.SelectedElements[this.treeListView.SelectedElements.Count - 1];

			// Starts from whichever end of the selection list has the higher index, then walks
			// forward over contiguous selected rows.
			TreeListRow curRow = ((firstElement.SelectionIndex > lastElement.SelectionIndex) ? (TreeListRow)firstElement : (TreeListRow)lastElement);
			int lastIndex = curRow.SelectionIndex;

			while (curRow.NextRow != null)
			{
				curRow = curRow.NextRow;

				/// We've found our last row - the first non-selected row.
				if (!curRow.IsSelected)
					break;

				lastIndex = curRow.SelectionIndex;
			}

			return lastIndex;
		}

		/// <summary>
		/// Returns the lowest selected index if reading down, or the highest selected
		/// index if reading up.
		/// </summary>
		protected int GetMinIndexOfSelectedRows()
		{
			if (this.treeListView.SelectedElements.Count == 0)
				return 0;

			TreeListElement firstElement = this.treeListView.SelectedElements[0];
			TreeListElement lastElement = this.treeListView.SelectedElements[this.treeListView.SelectedElements.Count - 1];

			// Starts from the lower index and walks back over contiguous selected rows, stopping
			// at the first unselected one.
			TreeListRow curRow = ((firstElement.SelectionIndex < lastElement.SelectionIndex) ? (TreeListRow)firstElement : (TreeListRow)lastElement);
			int lastIndex = curRow.SelectionIndex;

			while (curRow.PreviousRow != null)
			{
				curRow = curRow.PreviousRow;

				/// We've found our last row - the first non-selected row.
				if (!curRow.IsSelected)
					break;

				lastIndex = curRow.SelectionIndex;
			}

			return lastIndex;
		}

		/// <summary>
		/// Returns true if we're in row-selection mode, false otherwise.
		/// </summary>
		protected bool IsRowSelectionType()
		{
			return this.treeListView.SelectionType == SelectionType.Row;
		}

		/// <summary>
		/// Helper-function to return the groupbox height, if grouping is enabled.
		/// </summary>
		protected int GetGroupBoxHeight()
		{
			return treeListView.ShowGroupBox ? treeListView.GroupBoxHeight : 0;
		}

		protected bool IsMultiSelect
		{
			get { return this.treeListView.MultiSelect; }
		}

		/// <summary>
		/// Helper-function to return the height of the horizontal scroll.
		/// </summary>
		protected int GetHScrollHeight()
		{
			return treeListView.HorizontalScrollBar.Visible ? treeListView.HorizontalScrollBar.Height : 0;
		}

		protected void SelectRows(int selectFromIdx, int selectToIdx, bool isGrouped, bool clearSelection)
		{
			if (clearSelection)
				this.treeListView.SelectedElements.ClearAndRemoveSelection();

			// Grouped and plain layouts number rows differently, so each uses its own range
			// selector; bounds are ordered so either direction works.
			if (isGrouped)
				SelectionUtil.SelectGroupedRowsInRange(this.treeListView.Rows,
					Math.Min(selectFromIdx, selectToIdx), Math.Max(selectFromIdx, selectToIdx));
			else
			{
				int nextRowIndex = 0;
				SelectionUtil.SelectAllRowsInRange(this.treeListView.Rows, ref nextRowIndex,
					Math.Min(selectFromIdx, selectToIdx), Math.Max(selectFromIdx, selectToIdx));
			}
		}

	}
}
