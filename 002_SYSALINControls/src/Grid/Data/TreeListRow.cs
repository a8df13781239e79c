using System.Drawing;
using System;
using SYSALIN.Controls.Grid.Render;
using System.Windows.Forms;
using System.ComponentModel;

namespace SYSALIN.Controls.Grid.Data
{
	/// <summary>
	/// Represents a row of the TreeListView.
	/// </summary>
	public class TreeListRow : TreeListElement, IDataElement, IHeaderElement
	{
        #region Members
		
		#region Private members

        private Color backColor;
		internal bool inserted; 
		private string rowHeaderText;
		/// <summary>
		/// A counter, not a flag: IsHeaderSelected reads true only while true assignments outnumber
		/// false ones.
		/// </summary>
		private int isHeaderSelected;
		private TreeListGroup parentGroup;
		private bool childrenLazy;
		
		private Rectangle resizeBounds = Rectangle.Empty;
		private TreeListRowDetails rowDetails;
		private Rectangle detailsExpansionBounds = Rectangle.Empty;


		#endregion

		#region Protected members

		protected int height;

		
		#endregion

		#region Internal members
		
		private TreeListRow parentRow;				// defined for all rows
		private object tag;							// defined for all rows
		private TreeListRow previousRow;			// defined for all rows
		private TreeListRow nextRow;				// defined for all rows

		private TreeListRowCollection children;		// defined for node rows
		private TreeListCellCollection cells;		// defined for all rows
		private TreeListView treeListView;			// defined for all rows
		private bool isExpanded;					// defined for node rows
		private bool isHeaderHovered;				// defined for all rows
		private int visibleIndex;					// defined for all rows
		private int? boundIndex;					// defined for all rows
		private int indent;							// defined for all rows
		private bool visible;
		private Color foreColor = Color.Empty;



		#endregion

		#endregion

		#region Constructors

		/// <summary>
		/// Creates row.
		/// </summary>
		public TreeListRow(TreeListView treeListView)
		{
			this.visible = true;
			// Default height, kept only when no view is passed; assigning TreeListView below
			// replaces it with the view's RowHeight.
			this.height = 22;
			
			this.isExpanded = false;
			// Must follow the height default, because the setter overwrites it. A null view leaves
			// the field null, skips that, and keeps 22.
			this.TreeListView = treeListView;
			
			this.cells = new TreeListCellCollection(this);
			this.children = null;
			this.parentRow = null;
			this.indent = 0;
			this.visibleIndex = -1;
			this.expansionBounds = Rectangle.Empty;
			this.selectionIndex = 0;
			this.previousRow = null;
			this.resizeBounds = Rectangle.Empty;
			this.nextRow = null;
			this.tag = null;
			this.backColor=Color.Empty;
			this.childrenLazy=false;
		}
		#endregion

        #region Public Properties

        #region BackColor
		/// <summary>
		/// Gets or sets the back color of the specified row.
		/// </summary>
		public Color BackColor
		{
			get { return this.backColor; }
			set 
			{
				this.backColor = value; 
			}
		}
		#endregion

		#region HasChildren
		/// <summary>
		/// Determines whether the specified row has child rows.
		/// </summary>
		public bool HasChildren
		{
			get 
			{
				// The collection is created lazily, so a null collection counts as having no
				// children.
				if(this.children == null || this.children.Count == 0) return false;
				return true;
			}
		}
		#endregion

		#region HasVisibleChildren
		/// <summary>
		/// Determines whether the specified row has visible child rows.
		/// </summary>
		public bool HasVisibleChildren
		{
			get 
			{
				if(this.children == null || this.children.Count == 0) return false;

				foreach(TreeListRow row in this.children)
				{
					if(row.Visible)
						return true;
				}

				return false;
			}
		}
		#endregion
        #endregion

        #region Properties

        #region RowHeaderText
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string RowHeaderText
		{
			get { return this.rowHeaderText; }
			set { this.rowHeaderText = value; }
		}
		#endregion

		#region IsHeaderSelected

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool IsHeaderSelected
		{
			get 
			{ 
				// Greater than zero, not nonzero, so an unbalanced false assignment drives the
				// count negative and a following true still reads false.
				return this.isHeaderSelected > 0;
			}
			set 
			{ 
				if(value) 
				{
					this.isHeaderSelected++;
				}
				else
				{
					this.isHeaderSelected--;
				}
			}
		}
		#endregion

		#region ParentGroup

		public TreeListGroup ParentGroup
		{
			get { return this.parentGroup; }
			internal set { this.parentGroup = value; }		
		}
		#endregion

		#region ChildrenLazy
		/// <summary>
		/// Used by the treelistview to fill children rows on demand.
		/// </summary>
		public bool ChildrenLazy
		{
			get { return this.childrenLazy; }
			set { this.childrenLazy = value; }		
		}
		#endregion

		#region ResizeBounds
		/// <summary>
		/// Gets or sets the resize bounds.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Rectangle ResizeBounds
		{
			get 
			{ 
				return this.resizeBounds; 
			}
			internal set { this.resizeBounds = value; }
		}
		#endregion

		#region RowDetails
		public TreeListRowDetails RowDetails
		{
			get { return this.rowDetails; }
			set { this.rowDetails = value; }
		}
		#endregion

		#region DetailsExpansionBounds
		/// <summary>
		/// Gets the details expansion bounds.
		/// </summary>		
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Rectangle DetailsExpansionBounds
		{
			get 
			{ 
				return this.detailsExpansionBounds; 
			}
			internal set { this.detailsExpansionBounds = value; }
		}
		#endregion

		#region Height 
		/// <summary>
		/// Gets or sets the height.
		/// </summary>
		public int Height
		{
			get { return this.height; }
			set 
			{ 
				// Zero and negative values are ignored and the previous height is kept.
				if(this.height != value && value > 0)
				{
					this.height = value;
				}
			}
		}

		#endregion

		#region Copy
		/// <summary>
		/// Creates a copy of the specified row.
		/// </summary>
		public TreeListRow Copy()
		{
			// Only visibility and copies of the cells carry over; children, tag, colors and row
			// links are not copied, and the constructor sets height from the view's RowHeight.
			TreeListRow newRow = new TreeListRow(this.treeListView);
			newRow.Visible = this.visible;

			foreach(TreeListCell cell in this.Cells)
			{
				newRow.Cells.Add(cell.Copy());
			}
			
			return newRow;
		}
		#endregion

		#region ParentRow
		/// <summary>
		/// Gets the parent row of the specified row.
		/// </summary>
		public TreeListRow ParentRow
		{
			get
			{
				return this.parentRow;
			}
			internal set
			{
				this.parentRow = value;
			}
		}
		#endregion

		#region Tag
		/// <summary>
		/// You can store custom data in the Tag property of each row of the TreeListView.
		/// </summary>
		public object Tag
		{
			get { return this.tag; }
			set { this.tag = value; }
		}
		#endregion

		#region PreviousRow
		/// <summary>
		/// Gets the row above the specified row.
		/// </summary>
		public TreeListRow PreviousRow
		{
			get
			{
				return this.previousRow;
			}
			internal set
			{
				this.previousRow = value;
			}
		}
		#endregion

		#region NextRow
		/// <summary>
		/// Gets the row below the specified row.
		/// </summary>
		public TreeListRow NextRow
		{
			get
			{
				return this.nextRow;
			}
			internal set
			{
				this.nextRow = value;
			}
		}
		#endregion

		#region Children

		/// <summary>
		/// Gets the collection containing the child rows of the specified row.
		/// </summary>
		public TreeListRowCollection Children
		{
			get
			{
				if(this.children == null)
				{
					// Reading Children creates an empty collection, which by itself does not make
					// HasChildren true.
					this.children = new TreeListRowCollection(this, this.TreeListView);
				}
				return this.children;
			}
			set
			{
				this.children = value;
			}
		}
		#endregion

		#region Cells

		/// <summary>
		/// Returns the cells belonging to the specified row.
		/// </summary>
		public TreeListCellCollection Cells
		{
			get
			{
				return this.cells;
			}
			set
			{
				this.cells = value;
			}
		}
		#endregion

		
		#region TreeListView



		/// <summary>
		/// Gets or sets a reference to the TreeList control that the specified row belongs to.
		/// </summary>
		public override TreeListView TreeListView
		{
			get
			{
				return this.treeListView;
			}
			set
			{
				if(this.treeListView != value)
				{
					this.treeListView = value;
					// Assigning a different view discards any custom Height in favor of the view's
					// RowHeight; assigning null to a row that already has a view throws here.
					this.height = this.treeListView.RowHeight;
				}
			 }
		}
		#endregion

		#region IsExpanded

		/// <summary>
		/// Gets or sets wether the specified row is expanded.
		/// </summary>
		public bool IsExpanded
		{
			get
			{
				return this.isExpanded;
			}
			set
			{
				// Rows without children cannot be expanded, including lazy rows whose children are
				// not yet added.
				if(!this.HasChildren) 
					return;

				if(this.isExpanded != value)
				{
					this.isExpanded = value;
					// Repaints only on a real change.
					this.TreeListView.Invalidate();
				}
			}
		}
		#endregion

		#region IsHeaderHovered
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool IsHeaderHovered
		{
			get 
			{ 
				return this.isHeaderHovered; 
			}
			internal set 
			{
				if(this.isHeaderHovered != value)
				{
					this.isHeaderHovered = value;
					// Refresh repaints at once, unlike the Invalidate used when expanding.
					this.TreeListView.Refresh();
				}
			}
		}
		#endregion

		#region VisibleIndex
		/// <summary>
		/// Gets or sets the visible index.
		/// </summary>
		public int VisibleIndex
		{
			get { return this.visibleIndex; }
			set { this.visibleIndex = value; }
		}
		#endregion

		#region BoundIndex
		/// <summary>
		/// Gets or sets the index as bound in the data source.
		/// </summary>
		public int? BoundIndex
		{
			get { return this.boundIndex; }
			set { this.boundIndex = value; }
		}
		#endregion

		#region Indent		
		/// <summary>
		/// Gets the indentness of the specified row.
		/// </summary>
		public int Indent
		{
			get
			{
				return this.indent;
			}
			internal set
			{
				this.indent = value;
			}
		}
		#endregion

		#region Visible
		/// <summary>
		/// Gets or sets wether the specified row should be visible or not.
		/// </summary>
		public bool Visible
		{
			get
			{
				return this.visible;
			}
			set
			{
				if(this.visible != value)
				{
					this.visible = value;
				}
			}
		}
		#endregion

		#region ForeColor
		/// <summary>
		/// Gets or sets the fore color of the specified row.
		/// </summary>
		public Color ForeColor
		{
			get { return this.foreColor; }
			set { this.foreColor = value; }
		}
		#endregion

        #endregion

        #region Internal

        #region PaintBackground
        public virtual void PaintBackground(Graphics g, Rectangle bounds, bool alternate, Brush alternatingColorBrush)
		{
			if(!g.IsVisible(bounds)) //No need to paint outside of the clip rectangle.
				return;

			// An explicit row color takes priority over the alternating color.
			if(this.BackColor != Color.Empty)
			{
				using(SolidBrush sb = new SolidBrush(this.BackColor))
				{
							
					// Top + 1 leaves the row's top pixel unfilled; that is where the row above
					// draws its grid line at its own bounds.Bottom.
					Rectangle r = Rectangle.FromLTRB(bounds.Left, bounds.Top + 1, bounds.Right, bounds.Bottom);
					g.FillRectangle(sb, r);
				}				
			}
			else if(alternate && this.TreeListView.AlternatingRowColor != Color.Empty) //Backcolor alternation
			{
				Rectangle r = Rectangle.FromLTRB(bounds.Left, bounds.Top + 1, bounds.Right, bounds.Bottom);
				g.FillRectangle(alternatingColorBrush, r); 
			}

			if(this.TreeListView.SelectionType == SelectionType.Row)
			{
				// Hover is checked first, so a selected row under the mouse shows the hover color,
				// not the selection color.
				if(this.TreeListView.HotTracking && this.TreeListView.HoveredRow == this)
				{
					Rectangle r = Rectangle.FromLTRB(bounds.Left, bounds.Top + 1, bounds.Right, bounds.Bottom);
					this.TreeListView.Renderer.PaintHoveredRow(g, this, r, this.TreeListView.HoverBackColor);
				}

				else if(this.IsSelected && this.TreeListView.ShowSelection)
				{
					Rectangle r = Rectangle.FromLTRB(bounds.Left, bounds.Top + 1, bounds.Right, bounds.Bottom);
					this.TreeListView.Renderer.PaintSelectedElement(g, this, r, this.TreeListView.SelectionBackColor);
				}
			}
		}
		#endregion

		#region PaintFocusRectangle
		public virtual void PaintFocusRectangle(Graphics g, Rectangle bounds)
		{
			// The focus rectangle is only drawn around this row if it's the focused element in TreeListView control.

            if (this.TreeListView.ActiveElement == this) //This is the focused element in TreeListView
			{
				this.TreeListView.Renderer.PaintFocusRectangle(g, bounds);
			}
	}
		#endregion

		#region PaintGridLines
		public virtual void PaintGridLines(Graphics g, Rectangle bounds)
		{
			using(Pen p = new Pen(this.TreeListView.GridLineColorHorizontal, 1.0f))
			{
				g.DrawLine(p, bounds.X, bounds.Bottom, bounds.Right, bounds.Bottom);
			}
		}
		#endregion

		#region Paint
		/// <summary>
		/// Paints the row
		/// </summary>
		public virtual void Paint(Graphics g, Font font, SolidBrush textbrush, Rectangle bounds, int rowHeaderWidth)
		{
            if (!g.IsVisible(bounds)) //No need to paint outside the clip rectangle.
                return;


            //Remove element bounds and recalculate it with every paint.
			this.bounds           = bounds;
			
			bool treeMode         = this.TreeListView.TreeMode;
			bool rightToLeft      = this.TreeListView.RightToLeft == RightToLeft.Yes;

			int count = 0;

			//column x positions should not "reset" 
			//beyond what initial group indent is, so we need
			//to define a temporary starting point for x coordinate
			//so we can reset properly since some columns may not display
			int groupXStart = 0;
			if (this.ParentGroup != null) {
				groupXStart = this.ParentGroup.Bounds.X;
			}

			foreach(TreeListColumn column in this.TreeListView.Columns.SortedColumns)
			{
				// Indexed by column.Index, not display position, so Cells must hold an entry for
				// every column index.
				TreeListCell cell = this.Cells[column.Index];
				if(column.Visible && column.Grouped==false)
				{
                    //No need to paint outside the clip rectangle.
					if(column.Bounds.X > bounds.Width + rowHeaderWidth && !rightToLeft)
						return;
				
					if(cell != null)
					{
						int x = column.Bounds.X;
						//only reset x position if there is no
						//group associated with this row 

						//or the x position gets out of sync with
						//what the initial x position was for the group
						if (count == 0) {
							if (this.ParentGroup == null) {
								if (groupXStart != 0) {
									x = groupXStart;
								}
							} else {
								x = groupXStart;
							}
						}
						int indentWidth       = 0;
						int indent            = 0;
						// The first painted column of a grouped row is narrowed by the group's
						// indent; right-to-left always uses the column's own X.
						Rectangle cellBounds = new Rectangle(!rightToLeft? x: column.Bounds.X, bounds.Y, (count == 0 && this.ParentGroup != null)? column.Bounds.Width - this.ParentGroup.Indent: column.Bounds.Width,  bounds.Height);

						if(this.TreeListView.GridLines == GridLines.Both || this.TreeListView.GridLines == GridLines.Vertical)
							cell.PaintGridLines(g, cellBounds);					
				
						cell.PaintBackground(g, cellBounds);

						if(treeMode && column == this.treeListView.TreeColumn)
						{
							indentWidth = 16;

							indent = this.Indent;
			
							// Lazy rows get an indicator even while they have no children yet.
							if(this.HasChildren || this.ChildrenLazy)
							{
								this.expansionBounds			 = Rectangle.Empty;
								this.expansionBounds.Height		 = 9;
								this.expansionBounds.Width       = 16;
								// Centers the 9-pixel-high box: a row height of 22 gives Y = top +
								// 11 - 5 = top + 6. X sits indent + 6 in from the leading edge,
								// mirrored for right-to-left.
								this.expansionBounds.Y           = bounds.Y + bounds.Height / 2 - 5; 
								this.expansionBounds.X           = !rightToLeft? column.Bounds.X + this.Indent + 6 : column.Bounds.Right - this.Indent - 6 - expansionBounds.Width;

						
								this.TreeListView.Renderer.PaintExpansionIndicator(g, this.expansionBounds, column.Bounds, this.IsExpanded, this.HasChildren);
							}
						}

						//Override cell forecolor if needed
						if(!IsSelected && !IsHovered)
						{
							Color c = cell.ForeColor;
							if(!c.IsEmpty)
							{
								textbrush.Color = cell.ForeColor;
							}
							else if(!this.ForeColor.IsEmpty)
							{
								textbrush.Color = this.ForeColor;
							}
						}
						
						// Cell selection forces the selection fore color over any cell or row
						// color.
						if(this.TreeListView.SelectionType == SelectionType.Cell && cell.IsSelected)
						{					
							textbrush.Color = this.TreeListView.SelectionForeColor;
						}


						cell.Paint(g, font, textbrush, cellBounds, indent, indentWidth);
					
						// Restores the brush after each cell so one cell's color does not leak
						// into the next.
						if(!IsSelected && !IsHovered)
						{
							textbrush.Color = this.ForeColor.IsEmpty? this.TreeListView.ForeColor: this.ForeColor;
						}

					}
					// Counts every visible ungrouped column, even one with no cell, so count == 0
					// marks the first such column.
					count++;
				}
			}
		}
        #endregion
		#endregion

		#region Private

		#region PaintTreeLines
		private void PaintTreeLines(Graphics g, Rectangle rectExpansion)
		{
			Pen treePen = new Pen(SystemColors.GrayText);
			treePen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
			int x = rectExpansion.X + rectExpansion.Width/2;
			g.DrawLine(treePen, x, rectExpansion.Y + 1, x, rectExpansion.Y + rectExpansion.Height - 1);
		}
		#endregion

		#region PaintExpansionIndicator
		private void PaintExpansionIndicator(Graphics g, Rectangle rectExpansion, Rectangle columnBounds, bool IsExpanded, bool hasChildren)
		{
                int x = rectExpansion.X + 6;
                int y = rectExpansion.Y + 1;

				Image im = this.isExpanded? Properties.Resources.Expanded: Properties.Resources.Collapsed;

                if (columnBounds.Right > rectExpansion.Right)
				{
                    g.DrawImageUnscaled(im, x, y);
				}
				else //image must be clipped
				{
                    Rectangle r = Rectangle.FromLTRB(x, y, columnBounds.Right - 2, im.Height + y);
					g.DrawImageUnscaledAndClipped(im, r);
				}
		}
		#endregion

		#endregion

		#region Methods

        #region GetCell
        public TreeListCell GetCell(TreeListColumn column)
		{
			return this.GetCell(column.Index);
		}
        #endregion
        
        #region ToString
        public override string ToString()
		{
            string cellValue = "";

			// The first cell's value, or empty text when the row has no cells.
			if(this.Cells.Count > 0)
                cellValue += this.Cells[0].Value;

			return cellValue;			
		}
        #endregion

        #region GetCell
        public TreeListCell GetCell(int index)
		{
			// An index past the end throws ArgumentException rather than returning null.
			if(this.Cells.Count <= index)
				throw new ArgumentException("No cell defined for that column");

			return this.Cells[index];
		}
        #endregion

        #region GetCellbyVisibleIndex
        public TreeListCell GetCellbyVisibleIndex(int visibleIndex)
		{
			// With no columns this returns null; otherwise visibleIndex is a position in
			// SortedColumns, mapped to that column's cell index.
			if(this.TreeListView.Columns == null || this.TreeListView.Columns.Count == 0)
				return null;

			int index = this.TreeListView.Columns.SortedColumns[visibleIndex].Index;

			return this.GetCell(index);			
		}
        #endregion

        #region GetRow
		public TreeListRow GetRow()
		{
			return this;
		}
        #endregion
		#endregion

	}

}
