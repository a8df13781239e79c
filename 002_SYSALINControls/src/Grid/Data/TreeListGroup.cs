namespace SYSALIN.Controls.Grid.Data
{
	/// <summary>
	/// Represents a group of rows.
	/// </summary>
	public class TreeListGroup : TreeListElement
	{
		private TreeListView treeListView;
		private TreeListRowCollection rows;
		private TreeListColumn column;
		private TreeListGroup parentGroup;
		private int count;
		private int level;
		private int indent;
		private bool isExpanded;
		private TreeListGroupCollection children;
		private object value;

		// Initialize internal data
		public TreeListGroup( TreeListView treeListView )
		{
			this.treeListView = treeListView;
			// New groups start expanded.
			this.isExpanded = true;
		}

		/// <summary>
		/// Gets the <see cref="TreeListView"/> to which the group belongs.
		/// </summary>
		public override TreeListView TreeListView
		{
			get{ return treeListView; }
			set
            {
                treeListView = value;
            }
        }

		/// <summary>
		/// Gets the <see cref="TreeListColumn"/> to which the group belongs.
		/// </summary>
		public TreeListColumn Column
		{
			get{ return column; }
		}

		/// <summary>
		/// Gets the number of levels this group has above it.
		/// </summary>
		public int Level
		{
			get{ return level; }
			
			internal set{ level = value; }
		}

		/// <summary>
		/// Gets the number of rows of this group.
		/// </summary>
		public int Count
		{
			get{ return count; }
			
			internal set{ count = value; }
		}


		/// <summary>
		/// Gets the collection of rows of this group.
		/// </summary>
		public TreeListRowCollection Rows
		{
			get
			{
				// Created on first access with the group's current TreeListView, so setting
				// TreeListView afterwards does not rebind an existing collection.
				if(rows == null)
                    rows = new TreeListRowCollection(this.TreeListView);
                return rows;
			}
			
			internal set{ rows = value; }
		}

	    /// <summary>
        /// Adds a row to the group.
        /// </summary>
        /// <param name="row"></param>
        public void AddRow(TreeListRow row)
        {
            // The row is added to the view's own rows as well as to the group, so it is visible to
            // whole-grid operations such as filtering.
            TreeListView.Rows.Add(row);
            Rows.Add(row);
        }
        /// <summary>
        /// Gets the indent of this group.
        /// </summary>
        public int Indent
		{
			get{ return indent; }
			
			internal set{ indent = value; }
		}

		/// <summary>
		/// Gets or sets whether this group is expanded (i.e. the child items are visible).
		/// </summary>
		public bool IsExpanded
		{
			get{ return isExpanded; }
			
			set
			{
				// Only a real change repaints the view; a TreeListView must be set before
				// expanding or collapsing, or this throws.
				if(isExpanded != value)
				{
					isExpanded = value;

                    this.TreeListView.Invalidate();
				}
			}
		}

		/// <summary>
		/// Gets the collection of child groups.
		/// </summary>
		public TreeListGroupCollection Children
		{
			get
			{
				if(children == null)
                    children = new TreeListGroupCollection(this,this.TreeListView);
				
				return children;
			}
			
			set{ children = value; }
		}

		/// <summary>
		/// Gets the parent <see cref="TreeListGroup"/> the group belongs to.
		/// </summary>
		public TreeListGroup ParentGroup
		{
			get{ return parentGroup; }
			
			internal set{ parentGroup = value; }
		}

		/// <summary>
		/// Gets or sets the user-defined group value.
		/// </summary>
		public object Value
		{
			get{ return value; }
			set{ this.value = value; }
		}
		
	}
}
