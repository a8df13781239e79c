using SYSALIN.Controls.Grid.Data;



namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Summary description for ElementResizeHandler.
	/// </summary>
	///
	internal class ElementResizeHandler : InputHandlerBase
	{
		#region Fields

		/// <summary>
		/// At most these two elements are tracked. Either, both or neither may be set, and Clear
		/// resets both.
		/// </summary>
		private TreeListColumn currentResizeColumn;
		private TreeListRow currentResizeRow;

		#endregion Fields

		#region Constructor

		/// <summary>
		/// Creates a new instance of the ElementResizeHandler class.
		/// </summary>
		/// <param name="treeListView"></param>
		internal ElementResizeHandler(TreeListView treeListView) : base(treeListView){}

		#endregion Constructor

		#region Public properties

		/// <summary>
		/// Get or set the column to be re-sized.
		/// </summary>
		public TreeListColumn CurrentResizeColumn
		{
			get { return currentResizeColumn; }
			set { currentResizeColumn = value; }
		}

		/// <summary>
		/// Get or set the row to be re-sized.
		/// </summary>
		public TreeListRow CurrentResizeRow
		{
			get { return currentResizeRow; }
			set { currentResizeRow = value; }
		}

		#endregion Public properties

		#region Public methods

		/// <summary>
		/// Clear any elements.
		/// </summary>
		public void Clear()
		{
			currentResizeColumn = null;
			currentResizeRow = null;
		}

		/// <summary>
		/// Gets a value indicating if an element to re-size is currently defined.
		/// </summary>
		public bool IsResizeElementSet
		{
			get { return (currentResizeColumn != null) || (currentResizeRow != null); }
		}

		/// <summary>
		/// Check for a new height for the row being resized.
		/// </summary>
		/// <param name="y"></param>
		public void CheckForNewRowHeight(int y)
		{
			// Changing row height?
			if (CurrentResizeRow != null)
			{
				// Decide the new height given the drag position
				int newHeight = y - CurrentResizeRow.Bounds.Y;

				// No lower bound is applied here, so dragging above the row's top gives a zero or
				// negative height.
				CurrentResizeRow.Height = newHeight;
			}
		}

		/// <summary>
		/// Check for new widths for columns after the one being resized.
		/// </summary>
		/// <param name="x"></param>
		public void CheckForNextColumnWidths(int x, bool rightToLeft )
		{
			// Changing column width?
			if (this.currentResizeColumn != null)
			{
                int newWidth;

                // Decide the new width given the drag position
                if (!rightToLeft)
                {
                    // Left-to-right widths are measured from the column's left edge, right-to-left
                    // from its right edge. With X 100, Width 80 and x 150, this gives 50 or 30.
                    newWidth = x - CurrentResizeColumn.Bounds.X;
                }
                else
                {
                    newWidth = (-x) + CurrentResizeColumn.Bounds.X + CurrentResizeColumn.Bounds.Width;
                }

				// Dragging past the column's far edge leaves every width unchanged.
				if (newWidth <= 0)
				{
					return;
				}

				// The result is always strictly greater than MinWidth.
				if (newWidth <= CurrentResizeColumn.MinWidth)
				{
					newWidth = CurrentResizeColumn.MinWidth + 1;
				}

				// Taken before SetWidth, since Width reflects the new value afterwards.
				int difference = newWidth - CurrentResizeColumn.Width;

				CurrentResizeColumn.SetWidth(newWidth);

				if (this.treeListView.ColumnAdjustMode == ColumnAdjustMode.Proportional)
				{
					System.Collections.Generic.List<TreeListColumn> columnsToWorkWith = new System.Collections.Generic.List<TreeListColumn>();

					for (int index = 0; index < this.treeListView.Columns.Count; index++)
					{
						TreeListColumn treeListColumn = this.treeListView.Columns[index];

						// Only visible, ungrouped, resizable columns shown after the resized one
						// absorb the change.
						if ((treeListColumn.VisibleIndex >  CurrentResizeColumn.VisibleIndex) && treeListColumn.Visible && !treeListColumn.Grouped && treeListColumn.AllowResize && (treeListColumn != CurrentResizeColumn))
						{
							columnsToWorkWith.Add(treeListColumn);
						}
					}

					// Floor rounds toward negative infinity. Growing by 10 over 3 columns shrinks
					// each by 3, leaving 1 pixel unabsorbed. Shrinking by 10 grows each by 4, 2
					// pixels more than removed.
					int widthChange = -(int)System.Math.Floor((double)difference/(double)columnsToWorkWith.Count);

					foreach (TreeListColumn listColumn in columnsToWorkWith)
					{
						listColumn.SetWidth(listColumn.Width + widthChange);
					}
				}
			}
		}

		#endregion Public methods
	}
}
