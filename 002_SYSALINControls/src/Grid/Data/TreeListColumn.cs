/*
 * Describes one column of a TreeListView: header text and alignment, header image, width limits,
 * sort, group and visibility state, editor types and an optional filter. The owning view assigns
 * the column's header geometry through Bounds. Display setters invalidate the attached view only
 * when the value actually changes; setters such as AllowResize, SortDirection and Grouped just
 * store the value. Bounds, IsHovered, Paint, SetNewVisibleIndex and the previous/next lookups
 * dereference TreeListView and need the column to be attached. As an IComponent, a column can take
 * its name from a designer site and removes itself from that container on Dispose.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using SYSALIN.Controls.Grid.Editor;
using SYSALIN.Controls.Grid.Filter;

namespace SYSALIN.Controls.Grid.Data
{
	[DesignTimeVisible(false)]
	[ToolboxItem(false)]
	[DefaultProperty("Text")]
	public class TreeListColumn: TreeListElement, IComponent, IHeaderElement
	{
		/// <summary>
		/// Null means the column has no filter; HasColumnFilter reports exactly that.
		/// </summary>
		ColumnFilter filter;
			bool showCellSelection;
		/// <summary>
		/// Initializes a new instance of the TreeListColumn class.
		/// </summary>
		public TreeListColumn():base()
		{
			// Defaults: visible, ungrouped, 100 pixels wide, unsorted, no filter, and text editors
			// for both the cells and the filter row. The width is written directly, bypassing the
			// Width setter.
			visible=true;
			grouped=false;
			width=100;
			isHovered=false;
			bounds=Rectangle.Empty;
			resizeBounds=Rectangle.Empty;
			filterBounds=Rectangle.Empty;
			sortDirection=SortOrder.None;
			allowResize=true;
			filter=null;
			editor=typeof(TreeListTextEditor);
			filterRowEditor=typeof(TreeListTextEditor);
			showCellSelection=true;
		}
		/// <summary>
		/// Gets or sets the auto or user filter
		/// </summary>
		public SYSALIN.Controls.Grid.Filter.ColumnFilter Filter
		{
			get{return filter;}
			set{filter=value;}
		}

		string formatString = "";
		public string FormatString
		{
			get{return formatString;}
			set{formatString=value;}
		}
		public bool ShowCellSelection
		{
			get{return showCellSelection;}
			set{showCellSelection = value;}
		}
		string name;
		/// <summary>
		/// Gets or sets the name of the TreeListColumn
		/// </summary>
		[Browsable(false)]
		public string Name
		{
			get
			{
				// A non-empty site name takes precedence and is copied into the field, so the
				// column keeps that name after it is unsited.
				if (Site!=null && (!string.IsNullOrEmpty(Site.Name)))
					name=Site.Name;
				return name;
			}
			set
			{
				// Null and empty input are both stored as an empty string.
				if ((value==null) || (value.Length==0))
					name=string.Empty;
				else
					name=value;
			}
		}
		System.Drawing.Image columnImage;
		public System.Drawing.Image ColumnImage
		{
			get{return columnImage;}
			set
			{
				if (columnImage != value)
				{
					columnImage = value;
					if (TreeListView != null)
						TreeListView.Invalidate(false);
				}
			}
		}

		string dataPropertyName;
		public string DataPropertyName
		{
			get{return dataPropertyName;}
			set{dataPropertyName=value;}
		}
		public bool HasColumnFilter
		{
			get{return filter != null;}
		}
		bool wordWrap;
		public bool WordWrap
		{
			get{return wordWrap;}
			set
			{
				if (wordWrap != value)
				{
					wordWrap = value;
					if (TreeListView != null)
						TreeListView.Invalidate(false);
				}
			}
		}
		/// <summary>
		/// Base columns report string; subclasses override this to declare the cell value type.
		/// </summary>
		[Browsable(false)]
		public virtual Type DataType
		{
			get{return typeof(string);}
		}
		string text;
		/// <summary>
		/// Gets or sets the text associated with this column
		/// </summary>
		public string Text
		{
			get{return text;}
			set
			{
				if (text != value)
				{
					text=value;
					if (TreeListView != null)
						TreeListView.Invalidate(false);
				}
			}
		}
		/// <summary>
		/// A counter rather than a flag: each true increments it, each false decrements it, and the
		/// header counts as selected while it is above zero. Setting true twice and then false once
		/// leaves it selected.
		/// </summary>
		int isHeaderSelected=0;
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		[Browsable(false)]
		public bool IsHeaderSelected{
			get{return isHeaderSelected>0;}
			set{
				if(value)
					isHeaderSelected++;
				else isHeaderSelected--;}
		}
		string textNonDisplay;
		/// <summary>
		/// Gets or sets the text associated with this column
		/// </summary>
		public string TextNonDisplay
		{
			get{return textNonDisplay;}
			set{textNonDisplay=value;}
		}
		StringAlignment alignHeaderHorizontal;
		/// <summary>
		/// Gets or sets the value indicating how to align the header text horizontally
		/// </summary>
		public StringAlignment AlignHeaderHorizontal
		{
			get{return alignHeaderHorizontal;}
			set
			{
				if (alignHeaderHorizontal != value)
				{
					alignHeaderHorizontal = value;
					if (TreeListView != null)
						TreeListView.Invalidate(false);
				}
			}
		}
		StringAlignment alignHeaderVertical = StringAlignment.Center;
		/// <summary>
		/// Gets or sets the value indicating how to align the header text vertically
		/// </summary>
		public StringAlignment AlignHeaderVertical
		{
			get{return alignHeaderVertical;}
			set 
			{
				if (alignHeaderVertical != value)
				{
					alignHeaderVertical = value;
					if (TreeListView != null)
						TreeListView.Invalidate(false);
				}
			}
		}

		bool allowResize=true;
		public bool AllowResize
		{
			get{return allowResize;}
			set
			{
				if (allowResize != value)
				{
					allowResize=value;
				}
			}
		}
		bool allowEdit;
		public bool AllowEdit
		{
			get{return allowEdit;}
			set
			{
				if (allowEdit != value)
				{
					allowEdit=value;
				}
			}
		}

		StringAlignment alignCellHorizontal;
		/// <summary>
		/// Gets or sets the value indicating how to align the cell text horizontally
		/// </summary>
		public StringAlignment AlignCellHorizontal
		{
			get{return alignCellHorizontal;}
			set
			{
				if (alignCellHorizontal != value)
				{
					alignCellHorizontal = value;
					if (TreeListView != null)
						TreeListView.Invalidate(false);
				}
			}
		}
		StringAlignment alignCellVertical = StringAlignment.Center;
		/// <summary>
		/// Gets or sets the value indicating how to align the cell text vertically
		/// </summary>
		public StringAlignment AlignCellVertical
		{
			get{return alignCellVertical;}
			set
			{
				if (alignCellVertical != value)
				{
					alignCellVertical = value;
					if (TreeListView != null)
						TreeListView.Invalidate(false);
				}
			}
		}
		int index;
		/// <summary>
		/// Gets the index of the TreeListColumn
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		public int Index
		{
			get{return index;}
			set{index=value;}
		}
		int visibleIndex;
		/// <summary>
		/// Gets the column visible index
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		public int VisibleIndex
		{
			get{return visibleIndex;}
			set{visibleIndex=value;}
		}
		/// <summary>
		/// Inserts this column at display position index. Every visible index at or above the
		/// target moves up by one, this column's own included, and then this column takes the
		/// target. Array slot i stands for Columns[i], so Index must equal the column's position in
		/// Columns. For example, visible indices [0,1,2] with Index 2 moved to 0 become [1,2,3] and
		/// then [1,2,0].
		/// </summary>
		internal void SetNewVisibleIndex(int index)
		{
			int[] buf = new int[TreeListView.Columns.Count];
			for(int i=0; i<TreeListView.Columns.Count; i++)
			{
				buf[i] = TreeListView.Columns[i].VisibleIndex;
			}
			for(int i=0; i<buf.Length; i++)
			{
				if(buf[i] >= index)
					buf[i]++;
			}
			buf[Index] = index;
			for(int i=0; i<buf.Length; i++)
			{
				TreeListView.Columns[i].VisibleIndex = buf[i];
			}
		}
		TreeListView treeListView;
		/// <summary>
		/// Gets the TreeListView
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override TreeListView TreeListView
		{
			get{return treeListView;}
			set
			{
				// Only stores the owner; no repaint is triggered here.
				if (treeListView != value)
				{
					treeListView=value;
				}
			}
		}
		/// <summary>
		/// Zero means no minimum. Raising the minimum above the current width grows the column
		/// through Width: at width 50, MinWidth 80 sets Width to 80.
		/// </summary>
		int minWidth;
		public int MinWidth
		{
			get{return minWidth;}
			set
			{
				if (minWidth != value)
				{
					minWidth=value;
					if ((width < minWidth) && (minWidth != 0))
						Width = minWidth;
				}
			}
		}
		/// <summary>
		/// Internal width change with no repaint. Unlike Width, it needs a value strictly above a
		/// nonzero minimum, so with minWidth 40, SetWidth(40) is ignored while Width = 40 is
		/// accepted.
		/// </summary>
		internal void SetWidth(int width)
		{
			if (width > 0)
			{
				if ((width > minWidth) || (minWidth == 0))
					this.width = width;
			}
		}
		int width;
		/// <summary>
		/// Gets or sets the width of the TreeListColumn
		/// </summary>
		public int Width
		{
			get{return width;}
			set
			{
				// Zero, negative and below-minimum values are ignored silently, and an accepted
				// change does not invalidate the view.
				if ((width != value) && (value > 0))
				{
					if ((value >= minWidth) || (minWidth == 0))
					{
						width=value;
					}
				}
			}
		}
		SortOrder sortDirection;
		/// <summary>
		/// Gets or sets the sort direction
		/// </summary>
		public SortOrder SortDirection
		{
			get{return sortDirection;}
			set
			{
				if (sortDirection != value)
				{
					sortDirection=value;
				}
			}
		}
		/// <summary>
		/// Holds the editor Type rather than an instance; this class never creates an editor
		/// itself.
		/// </summary>
		Type editor;
		[TypeConverter(typeof(EditorTypeConverter))]
		[Description("Gets or sets the type of editor")]
		[DefaultValue(typeof(TreeListTextEditor))]
		public Type Editor
		{
			get{return editor;}
			set{editor=value;}
		}

		Type filterRowEditor;
		[TypeConverter(typeof(EditorTypeConverter))]
		[Description("Gets or sets the type of editor for the filterrow")]
		[DefaultValue(typeof(TreeListTextEditor))]
		public Type FilterRowEditor
		{
			get{return filterRowEditor;}
			set{filterRowEditor=value;}
		}

		/// <summary>
		/// Alternates between acending and decending
		/// </summary>
		public void ToggleSortDirection()
		{
			// A column with SortOrder.None stays unsorted; toggling only swaps between Ascending
			// and Descending.
			if (SortDirection == SortOrder.Ascending)
				SortDirection = SortOrder.Descending;
			else if (SortDirection == SortOrder.Descending)
				SortDirection = SortOrder.Ascending;
		}
		bool visible;
		/// <summary>
		/// Gets or sets a value indicating whether this TreeListColumn is visible
		/// </summary>
		public bool Visible
		{
			get{return visible;}
			set
			{
				if (visible != value)
				{
					visible=value;
					if (treeListView!=null)
					{
						treeListView.Invalidate(false);
					}
				}
			}
		}
		/// <summary>
		/// Changes visibility without invalidating the view, unlike the Visible setter.
		/// </summary>
		internal void SetVisible(bool value)
		{
			visible=value;
		}
		bool grouped;
		public bool Grouped
		{
			get{return grouped;}
			set
			{
				if (grouped != value)
				{
					grouped = value;
				}
			}
		}
		StringFormatFlags headerFormatFlags=StringFormatFlags.NoWrap;
		public StringFormatFlags HeaderFormatFlags
		{
			get{return headerFormatFlags;}
			set
			{
				if (headerFormatFlags != value)
				{
					headerFormatFlags = value;
					if (treeListView!=null)
					{
						treeListView.Invalidate(false);
					}
				}
			}
		}

		bool isHovered;
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		[Browsable(false)]
		public bool IsHovered
		{
			get{return isHovered;}
			// Uses Refresh, which repaints at once rather than queueing an invalidate, and
			// requires an attached view; ResetHover clears the flag with no repaint.
			internal set
			{
				if (isHovered != value)
				{
					isHovered = value;
					TreeListView.Refresh();
				}
			}
		}



		internal void ResetHover()
		{
			isHovered=false;
		}
		/// <summary>
		/// A 12-pixel strip centred on the header's trailing edge, used as the resize handle.
		/// </summary>
		Rectangle resizeBounds;
		/// <summary>
		/// Gets the column resizebounds
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		public Rectangle ResizeBounds
		{
			get{return resizeBounds;}
		}
		Rectangle leftResizeBounds;
		/// <summary>
		/// Gets the column resizebounds on the left side of the header
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		[Browsable(false)]
		public Rectangle LeftResizeBounds
		{
			get{return leftResizeBounds;}
		}
		Rectangle filterBounds;
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		internal Rectangle FilterBounds
		{
			get{return filterBounds;}
			set{filterBounds = value;}
		}
		/// <summary>
		/// Gets or sets the TreeListColumn's bound rectangle
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		public override Rectangle Bounds
		{
			get{return bounds;}
			set
			{
				// Resize strips extend 6 pixels each side of an edge. With X 100 and width 80
				// left-to-right, the trailing strip is 174..186 and the leading strip is 94..106.
				// Right-to-left layout swaps the two edges.
				bounds=value;

				// swap resize rectangle when BidiSupport!
				var rightToLeft = TreeListView.RightToLeft == RightToLeft.Yes;
				var right = rightToLeft ? bounds.Left : bounds.Right;
				var left = rightToLeft ? bounds.Right : bounds.Left;

				resizeBounds=Rectangle.FromLTRB(right-6,bounds.Top,right+6,bounds.Bottom);
				leftResizeBounds=Rectangle.FromLTRB(left-6,bounds.Top,left+6,bounds.Bottom);
			}
		}
		/// <summary>
		/// Walks SortedColumns backwards from VisibleIndex - 1, skipping grouped and hidden
		/// columns, and returns null when none remains. VisibleIndex must therefore be this
		/// column's position in SortedColumns.
		/// </summary>
		public TreeListColumn GetPrevVisibleColumn()
		{
			for (int i = VisibleIndex-1; i>=0; i--)
			{
				TreeListColumn column = TreeListView.Columns.SortedColumns[i];
				if (!column.Grouped && column.Visible)
				{
					return column;
				}
			}
			return null;
		}


		public TreeListColumn GetNextVisibleColumn()
		{
			for (int i = VisibleIndex+1; i<TreeListView.Columns.Count; i++)
			{
				TreeListColumn column = TreeListView.Columns.SortedColumns[i];
				if (!column.Grouped && column.Visible)
				{
					return column;
				}
			}
			return null;
		}

		/// <summary>
		/// Insets the text 3 pixels on the side it is aligned to, and Near alignment also moves the
		/// text past the column image. Left-to-right headers use DrawString with FontColumnHeader
		/// and textBrush, skipping areas no wider than 1 pixel. Right-to-left headers use
		/// TextRenderer with the view's Font and SystemColors.ControlText, with the right edge
		/// pulled in by 3 pixels plus the image width.
		/// </summary>
		public virtual void Paint(Graphics g, Rectangle bounds, Brush textBrush)
		{
			var boundsRight = AlignHeaderHorizontal == StringAlignment.Far? bounds.Right-3:bounds.Right;
			var boundsLeft = AlignHeaderHorizontal == StringAlignment.Near? bounds.Left+3:bounds.Left;
			if (ColumnImage != null)
			{
				if (AlignHeaderHorizontal == StringAlignment.Near)
					boundsLeft += ColumnImage.Width;
				PaintImage(g, bounds);				
			}

			var rightToLeft = TreeListView.RightToLeft == RightToLeft.Yes;
			if (!rightToLeft)
			{
				var boundsRect = RectangleF.FromLTRB(boundsLeft, bounds.Top, boundsRight, bounds.Bottom);
				var fmt = CreateStringFormat();
				if (boundsRect.Width > 1)
				{
					g.DrawString(Text, TreeListView.FontColumnHeader, textBrush, boundsRect, fmt);
				}
			}
			else
			{
				TextFormatFlags cellTextFmtFags = TextFormatFlags.Right;
				cellTextFmtFags |= TextFormatFlags.EndEllipsis
								| TextFormatFlags.NoPrefix
								| TextFormatFlags.RightToLeft
								| TextFormatFlags.PreserveGraphicsClipping
								| TextFormatFlags.PreserveGraphicsTranslateTransform
								| TextFormatFlags.NoPadding;
				cellTextFmtFags |= TextFormatFlags.VerticalCenter;

				var left = bounds.Right - 3;
				if (ColumnImage != null)
				{
					left -= ColumnImage.Width;
				}
				var rect = Rectangle.FromLTRB(boundsLeft, bounds.Top, left, bounds.Bottom);
				TextRenderer.DrawText(g, Text, TreeListView.Font, rect, SystemColors.ControlText, cellTextFmtFags);
			}
		}

		/// <summary>
		/// The caller owns the returned StringFormat; character trimming lets text cut off mid-word
		/// instead of wrapping beyond the header.
		/// </summary>
		protected virtual StringFormat CreateStringFormat()
		{
			StringFormat fmt = new StringFormat();
			fmt.FormatFlags = HeaderFormatFlags;
			fmt.Trimming = StringTrimming.Character;
			fmt.Alignment = AlignHeaderHorizontal;
			fmt.LineAlignment = AlignHeaderVertical;
			return fmt;
		}
		/// <summary>
		/// Draws nothing when the header is narrower than the image, and nothing for Far alignment.
		/// Near places the image 3 pixels from the top, near the leading edge. Center draws only
		/// when Text is empty, centred plus 1 pixel: left 10 and width 100 with a 16-pixel image
		/// gives 10 + 42 + 1 = 53.
		/// </summary>
		public virtual void PaintImage(Graphics g,Rectangle bounds)
		{
			if (bounds.Width < ColumnImage.Width)
			{
				return;
			}
			if (AlignHeaderHorizontal == StringAlignment.Near)
			{
				if (TreeListView.RightToLeft != RightToLeft.Yes)
				{
					g.DrawImage(ColumnImage,bounds.Left+3,bounds.Top+3,ColumnImage.Width,ColumnImage.Height);
				}
				else
				{
					g.DrawImage(ColumnImage, bounds.Right-1-ColumnImage.Width, bounds.Top+3, ColumnImage.Width, ColumnImage.Height);
				}
			}
			else if (AlignHeaderHorizontal == StringAlignment.Center)
			{
				if (String.IsNullOrEmpty(Text))
				{
					int imageLeft = bounds.Left + (int)((bounds.Width/2.0) - (ColumnImage.Width/2.0)); 
					g.DrawImage(ColumnImage,imageLeft+1,bounds.Top+3,ColumnImage.Width,ColumnImage.Height);
				}
			}
			
		}
		/// <summary>
		/// Filter-row cells default to the same cell type as data cells; subclasses may override
		/// either one.
		/// </summary>
		public virtual TreeListCell CreateFilterRowCell()
		{
			return CreateTreeListCell();
		}
		public virtual TreeListCell CreateTreeListCell()
		{
			return new TreeListCell();
		}
		/// <summary>
		/// Occurs when the component is disposed by a call to the Dispose() method.
		/// </summary>
		public event EventHandler Disposed;

		private ISite site;
		/// <summary>
		/// Gets or sets the System.ComponentModel.ISite associated with the System.ComponentModel.Component/
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
		public ISite Site
		{
			get{return site;}
			set{site = value;}
		}

		/// <summary>
		/// Releases all resources used by the System.ComponentModel.Component/.
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		/// <summary>
		/// Releases the unmanaged resources used by the System.ComponentModel.Component/ and optionally releases the managed resources.
		/// </summary>
		/// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
		protected virtual void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (Site!=null && Site.Container!=null)
					Site.Container.Remove(this);

				if (Disposed != null)
					Disposed(this, EventArgs.Empty);
			}
		}
	}
	
}
