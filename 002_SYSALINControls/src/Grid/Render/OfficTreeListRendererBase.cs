/*
 * Draws the pieces of a TreeListView for one theme: column and row headers, header selection,
 * sort, filter and expansion glyphs, drag and resize guides, group rows, the group box, summary
 * rows and the busy overlay. Initialize stores the view and caches whether it is right-to-left.
 * The header, row-header, sort-glyph, expansion-glyph and group-box code all read that cached
 * flag, so Initialize has to run again if the view's RightToLeft changes. Colors and images live
 * in fields exposed as properties, and many methods create their pens and brushes per call. Every
 * paint method is virtual, so a derived renderer can replace one piece and keep the rest.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using SYSALIN.Controls.Grid.ScrollBar;

namespace SYSALIN.Controls.Grid.Render
{
	/// <summary>
	/// Base renderer for the Office style tree list.
	/// </summary>
	public class OfficTreeListRendererBase : ITreeListRenderer
	{
		/// <summary>
		/// Pen for the outer border, grouped header outlines and row header lines. It starts null
		/// and is not created in this class, and Graphics.DrawRectangle and DrawLine throw on a
		/// null pen. It has to be assigned before PaintBorder, PaintRowHeader or a grouped
		/// PaintColumnHeader runs.
		/// </summary>
		protected Pen borderPen = null;
		/// <summary>
		/// Start and end colors of the vertical gradient used by the header background, grouped
		/// headers and the summary row. Color.Empty has alpha 0, so these gradients draw nothing
		/// visible until both colors are set.
		/// </summary>
		private     Color	backColorColumnHeaderFrom = Color.Empty;
		private     Color	backColorColumnHeaderTo = Color.Empty;
		/// <summary>
		/// dividerColor draws the short separator of each ungrouped column header. dividerColor2
		/// draws the line under the header band, the vertical line of the corner cell, the top line
		/// of the summary row and the separators between summary cells.
		/// </summary>
		protected 	Color	dividerColor = Color.Empty;
		protected 	Color	dividerColor2 = Color.Empty;
		/// <summary>
		/// When true, PaintSelectedElement fills with the color the caller passes in instead of its
		/// own fixed color.
		/// </summary>
		private 	bool    useSelectionBackColor = false;

		protected Image img_sort_up  = SYSALIN.Controls.Grid.Properties.Resources.Xp_Sort_Asc;
		protected Image img_sort_down= SYSALIN.Controls.Grid.Properties.Resources.Xp_Sort_Desc;
		private Color colorMoveIndicator = Color.FromArgb(0, 0, 128);
		private Color colorResizeIndicator = Color.Black;
		protected Color groupboxBackColor = Color.Empty;

        /// <summary>
        /// A single instance per renderer; GetScrollBarRenderer returns this same object on every
        /// call.
        /// </summary>
        private ScrollBarExRenderer scrollBarRenderer = new ScrollBarExRenderer();

		/// <summary>
		/// Cached from the view by Initialize and false until then.
		/// </summary>
		protected bool rightToLeft = false;

		protected TreeListView treeListView = null;

		public Color BackColorColumnHeaderFrom
		{
			get { return this.backColorColumnHeaderFrom; }
			set { this.backColorColumnHeaderFrom = value; }
		}

		public Color BackColorColumnHeaderTo
		{
			get { return this.backColorColumnHeaderTo; }
			set { this.backColorColumnHeaderTo = value; }
		}

		public Image SortImageUp
		{
			get { return this.img_sort_up; }
			set { this.img_sort_up = value;}
		}

		public Image SortImageDown
		{
			get { return this.img_sort_down; }
			set { this.img_sort_down = value; }
		}

		
		public Color ColorMoveIndicator
		{
			get { return this.colorMoveIndicator; }
			// The setter only stores the value and triggers nothing, so a new color shows up on
			// the next repaint.
			set { if (this.colorMoveIndicator != value) this.colorMoveIndicator = value; }
		}
		
		public Color ColorResizeIndicator
		{
			get { return this.colorResizeIndicator; }
			set { if (this.colorResizeIndicator != value) this.colorResizeIndicator = value; }
		}

		public Color BackColorGroupBox
		{
			get { return this.groupboxBackColor; }
			set { if (this.groupboxBackColor != value) this.groupboxBackColor = value; }
		}

		public bool UseSelectionBackColor
		{
			get { return this.useSelectionBackColor; }
			set { this.useSelectionBackColor = value; }
		}

		public virtual void Initialize(TreeListView treeListView)
		{
			this.treeListView = treeListView;
			// Only RightToLeft.Yes counts; No and Inherit are both treated as left-to-right.
			this.rightToLeft = treeListView.RightToLeft == RightToLeft.Yes ? true : false;
		}

		// called in context of OnPaintBorder.
		// normally handles by class that contains this renderer class.
		public virtual void PaintBorder(Graphics g, Rectangle bounds)
		{
			// DrawRectangle covers Width+1 by Height+1 pixels, so the right and bottom edges fall
			// one pixel outside bounds.
			g.DrawRectangle(this.borderPen, bounds);
		}


		// called in context of OnPaint - if everything is full repainted.
		public virtual void PaintColumnHeaderBackGround(Graphics g, Rectangle bounds)
		{
			using(LinearGradientBrush brush = new LinearGradientBrush(bounds, 
				 this.backColorColumnHeaderFrom, this.backColorColumnHeaderTo, LinearGradientMode.Vertical))
			{
				using(Pen dividerPen = new Pen(this.dividerColor2))
				{
					Rectangle rect = bounds;
					g.FillRectangle(brush, rect);
					// The line sits at Y + Height, one pixel below the last row of bounds; for
					// bounds (0,0,100,20) it runs from (0,20) to (100,20).
					g.DrawLine(dividerPen, bounds.X, bounds.Y + bounds.Height, bounds.Width + bounds.X, bounds.Y + bounds.Height);		
				}			
			}
		}

		// can be overridden!
		protected virtual void PaintColumnHeaderSelection(Graphics g, Data.IHeaderElement element, Rectangle bounds)
		{
			// paint header selection. There is no such visualization in XP theme.
			if (this.treeListView != null && this.treeListView.ShowHeaderSelection && element != null && element.IsHeaderSelected)
			{
				Rectangle rectangle = Util.GraphicUtil.GetRectangle(bounds, -1, 0, 0, 0);
				// fill 
				using(LinearGradientBrush headerSelBrush = 
						  new LinearGradientBrush(rectangle, Color.FromArgb(255, 212, 90), Color.FromArgb(255, 239, 112), LinearGradientMode.Vertical))
				{
					g.FillRectangle(headerSelBrush, rectangle);
				}
				// outline:
				using(Pen p = new Pen(Color.FromArgb(194, 138, 48)))
				{
					// The outline leaves the top edge open and draws the left, bottom and right
					// edges.
					g.DrawLine(p, rectangle.Left, rectangle.Top, rectangle.Left, rectangle.Bottom);
					g.DrawLine(p, rectangle.Left, rectangle.Bottom, rectangle.Right, rectangle.Bottom);
					g.DrawLine(p, rectangle.Right, rectangle.Bottom, rectangle.Right, rectangle.Top);
				}
			}
		}


		// can be overridden!
		protected virtual void PaintRowHeaderSelection(Graphics g, Data.IHeaderElement element, Rectangle bounds)
		{
			// paint header selection. There is no such visualization in office theme.
			if (this.treeListView != null && this.treeListView.ShowHeaderSelection && element != null && element.IsHeaderSelected)
			{
				// fill 
				using(LinearGradientBrush headerSelBrush = 
						  new LinearGradientBrush(bounds, Color.FromArgb(255, 212, 90), Color.FromArgb(255, 239, 112), LinearGradientMode.Vertical))
				{
					g.FillRectangle(headerSelBrush, bounds);
				}
				// outline:
				using(Pen p = new Pen(Color.FromArgb(194, 138, 48)))
				{
					// Unlike the column version, this outline leaves the left edge open and draws
					// the top, right and bottom edges.
					g.DrawLine(p, bounds.Left, bounds.Top, bounds.Right, bounds.Top);
					g.DrawLine(p, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom);
					g.DrawLine(p, bounds.Right, bounds.Bottom, bounds.Left, bounds.Bottom);
				}
			}
		}

		
		
		

		// called in context of OnPaint - if everything is full repainted.
		public virtual void PaintColumnHeader(Graphics g, Data.TreeListColumn column, Rectangle bounds, bool isDragColumn)
		{
			// A null column draws nothing, not even the selection.
			if (column != null)
			{
				using(Pen dividerColorPen = new Pen(this.dividerColor))
				{
					// Grouped columns get a full gradient box with a border; other columns get
					// only the divider line.
					if (column.Grouped)
					{
						using(LinearGradientBrush brush = new LinearGradientBrush(bounds, 
								   this.backColorColumnHeaderFrom, this.backColorColumnHeaderTo, LinearGradientMode.Vertical))
						{
							Rectangle rect = bounds;
							g.FillRectangle(brush, rect);
							g.DrawRectangle(this.borderPen, rect);
						}
					}
					else
					{
						// The divider goes on the trailing edge: Right - 1 in left-to-right, Left
						// in right-to-left. It is inset 2 px at the top and 4 px at the bottom, so
						// a header from Y 0 to 20 gets a line from 2 to 16.
						int linestartx = this.rightToLeft ? bounds.Left : (bounds.Right - 1);
						g.DrawLine(dividerColorPen, linestartx, bounds.Top + 2, linestartx, bounds.Bottom - 4);
					}
				}
				// The selection is painted after the background and divider but before
				// column.Paint, which keeps the header text on top of the highlight.
				this.PaintColumnHeaderSelection(g, column, bounds);

				column.Paint(g, bounds, SystemBrushes.ControlText);
			}
		}

		// relative to resize indicator!
		public virtual void PaintColumnResizeIndicator(Graphics g, int positionX, int positionTop, int positionBottom)
		{
			using(Pen pen = new Pen(this.ColorResizeIndicator, 1f))
			{
				g.DrawLine(pen, positionX, positionTop, positionX, positionBottom);
			}
		}

		// used to paint column header focus.
		public virtual void PaintFocusRectangle(Graphics g, Rectangle bounds)
		{
			Rectangle rect = bounds;
			rect.Inflate(-1, -1);
			ControlPaint.DrawFocusRectangle(g, rect);
		}

		// can adapt the layout!
		// only called, if there is space and sortDirection != None.
		public virtual void PaintColumnSortIndicator(Graphics g, Data.TreeListColumn column, Rectangle bounds)
		{
			// Nothing is drawn without a sort order or when the header is narrower than 25 px.
			if (column.SortDirection == SortOrder.None || bounds.Width < 25)
				return;

			// Pixel widths are used as-is without scaling: 15 for the arrow slot and 16 more when
			// a filter glyph also needs room.
			int unscalledSortArrowWith = 15;
			int unscalledXPos = 0;
			int unscalledFilterWith = column.HasColumnFilter ? 16 : 0;

			if (!this.rightToLeft)
			{
				// Left-to-right example: bounds.Right 200 with a filter gives 200 - 15 - 16 = 169
				// as the image's left edge.
				unscalledXPos = bounds.Right - unscalledSortArrowWith;
				unscalledXPos -= unscalledFilterWith; // column has already filter
			}
			else
			{
				// Right-to-left counts from the left edge instead: bounds.Left 0 with a filter
				// gives 0 + 15 + 16 = 31.
				unscalledXPos = bounds.Left + unscalledSortArrowWith;
				unscalledXPos += unscalledFilterWith; // column has already filter
			}

			Image img = column.SortDirection == SortOrder.Ascending ? this.img_sort_up : this.img_sort_down;
			
			// Centers with integer division; a bounds height of 20 and an image height of 9 give
			// 10 - 4 = 6.
			int verticalOffset = ( bounds.Height / 2 ) - img.Height / 2;
			g.DrawImageUnscaled(img, unscalledXPos, bounds.Top + verticalOffset);
		}

		public virtual void PaintRowColumnHeaderBackGround(Graphics g, Rectangle bounds)
		{
			// The whole cell is skipped when it lies at or left of the client origin (Right <= 0).
			if (bounds.Right > 0)
			{
				// The separator sits on the edge that faces the data: X = Right in left-to-right,
				// Left - 1 in right-to-left.
				int linestartx = (!this.rightToLeft ? bounds.Right : bounds.Left - 1);
				this.PaintColumnHeaderBackGround(g, bounds);
				using(Pen dividerColorPen = new Pen(this.dividerColor2))
				{
					g.DrawLine(dividerColorPen, linestartx, bounds.Top, linestartx, bounds.Bottom - 1);
				}
			}
		}

		public virtual void PaintRowColumnHeader(Graphics g, Rectangle bounds)
		{
			// nop.
		}

		/// <summary>
		/// Row header cells reuse the column header gradient; the row argument is not used.
		/// </summary>
		public virtual void PaintRowHeadersBackground(Graphics g, Data.TreeListRow row, Rectangle bounds)
		{
			this.PaintColumnHeaderBackGround(g, bounds);
		}

		public virtual void PaintRowHeader(Graphics g, Data.TreeListRow row, Rectangle bounds)
		{
			// right-Side vertical line
			int linestartx = (!this.rightToLeft ? bounds.Right : bounds.Left - 1);
			// Uses the same X formula as PaintRowColumnHeaderBackGround, so the row header
			// separators line up with the corner cell's line.
			g.DrawLine(this.borderPen, linestartx, bounds.Top, linestartx, bounds.Bottom - 1);
			
			// bottom line
			g.DrawLine(this.borderPen, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);

			// Filter rows also get the filter image, offset from the cell center by half the image
			// width on both axes.
			if (row is Data.TreeListFilterRow)
			{
				// paint filter image:
				int diff = SYSALIN.Controls.Grid.Properties.Resources.FilterRow.Width / 2;
				g.DrawImage(SYSALIN.Controls.Grid.Properties.Resources.FilterRow,
					bounds.X + bounds.Width / 2 - diff, 
					bounds.Y + bounds.Height / 2 - diff);
			}
		}

		public virtual void PaintSelectedElement(Graphics g, Data.TreeListElement element, Rectangle bounds, Color selectionBackColor)
		{
			if (this.UseSelectionBackColor)
			{
				// skinned highlighting
				using (Brush selectedBrush = new SolidBrush(selectionBackColor))
				{
					g.FillRectangle(selectedBrush, bounds);
				}			
			}
			else
			{
				// standard highlighting office..
				
				using (Brush selectedBrush = new SolidBrush(Color.FromArgb(167, 205, 240)))
				{
					g.FillRectangle(selectedBrush, bounds);
				}			
			}
		}

		public virtual void PaintColumnMoveInidcator(Graphics g, bool insertBefore, Data.TreeListColumn columnMovingTo)
		{
			// The guide goes at Left - 1 of the target column when inserting before and at Right -
			// 1 when inserting after, and is inset one pixel at the top and bottom.
			int positionX = (insertBefore ? (columnMovingTo.Bounds.Left - 1) : (columnMovingTo.Bounds.Right - 1));
          using(Pen pen = new Pen(this.ColorMoveIndicator, 1f))
          {
             g.DrawLine(pen, positionX, columnMovingTo.Bounds.Top + 1, positionX, columnMovingTo.Bounds.Bottom - 1);
          }
		}

		public virtual void PaintExpansionIndicator(Graphics g, Rectangle expansionBounds, Rectangle columnBounds, bool isExpanded, bool hasChildren)
		{
			int unscalledXPos = expansionBounds.X;
			int unscalledyPos = expansionBounds.Y + 1;

			Image image = isExpanded ? SYSALIN.Controls.Grid.Properties.Resources.Expanded_Vista : SYSALIN.Controls.Grid.Properties.Resources.Collapsed_Vista;

			// The glyph is drawn unscaled one pixel below expansionBounds.Y, and only when it fits
			// inside the column. In left-to-right its right edge must lie strictly left of the
			// column's right edge, and in right-to-left its left edge must lie strictly right of
			// the column's left edge. Otherwise nothing is drawn.
			if (!this.rightToLeft)
			{
				if (columnBounds.Right > expansionBounds.Right)
					g.DrawImageUnscaled(image, unscalledXPos, unscalledyPos);
			}
			else
			{
				if (columnBounds.Left < expansionBounds.Left)
					g.DrawImageUnscaled(image, unscalledXPos, unscalledyPos);
			}
		}

		public virtual void PaintMovingColumn(Graphics g, Data.TreeListColumn column, Rectangle bounds)
		{
			using(SolidBrush brush = new SolidBrush(Color.FromArgb(80, Color.Gray)))
			{
				g.FillRectangle(brush, bounds);
			}

			using(SolidBrush brush = new SolidBrush(Color.FromArgb(90, Color.Black)))
			{
				column.Paint(g, bounds, brush);
			}
		}

		public virtual void PaintRowResizeIndicator(Graphics g, int y, int leftBounds, int rightBounds)
		{
			using(Pen pen = new Pen(this.ColorResizeIndicator, 1f))
			{
				g.DrawLine(pen, leftBounds, y, rightBounds, y);
			}
		}

		public virtual void PaintGroupExpansionIndicator(Graphics g, Data.TreeListGroup group, Rectangle expansionBounds, bool isExpanded)
		{
			// The glyph is drawn unscaled, 6 px right of the expansion bounds.
			int unscalledXPos = expansionBounds.X + 6;
			int unscalledYPos = expansionBounds.Y;

			Image image = isExpanded ? SYSALIN.Controls.Grid.Properties.Resources.GroupCollapsed_Outlook2007 : SYSALIN.Controls.Grid.Properties.Resources.GroupExpanded_Outlook2007;
			g.DrawImageUnscaled(image, unscalledXPos , unscalledYPos);
		}

		public virtual void PaintGroup(Graphics g, Data.TreeListGroup group, Rectangle bounds)
		{
			// A null group value becomes empty text, so the underline is still drawn.
			string text = group.Value != null ? group.Value.ToString() : "";

			using(SolidBrush brush = new SolidBrush(Color.FromArgb(73, 96, 127)))
			{
				// Text starts 3 px in and 5 px down. The 2 px underline at Bottom - 1 starts 16 px
				// left of bounds, reaching past the group cell's left edge.
				g.DrawString(text, group.TreeListView.Font, brush, bounds.Left + 3, bounds.Top + 5);
				g.DrawLine(new Pen(Color.FromArgb(130, 153, 180), 2), bounds.Left - 16, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1);
			}
		}

		public virtual void PaintGroupBox(Graphics g, Rectangle bounds, Font font, string groupBoxText, bool groupsAvailable)
		{
			// The background always covers the whole box. The hint text is drawn only when no
			// groups exist, vertically centered in bounds shrunk by 4 px on the left and right.
			g.FillRectangle(new SolidBrush(this.groupboxBackColor), bounds);

			RectangleF rectShrinked = RectangleF.FromLTRB(bounds.Left + 4, bounds.Top, bounds.Right - 4, bounds.Bottom);

			if (!groupsAvailable)
			{
				StringFormat emptyGroupStringFormat = new StringFormat();
				emptyGroupStringFormat.LineAlignment = StringAlignment.Center;
				
				// Right-to-left views add DirectionRightToLeft so the text runs from the right
				// edge.
				if (this.rightToLeft)
					emptyGroupStringFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;

				g.DrawString(groupBoxText, font, new SolidBrush(Color.FromArgb(22, 22, 22)), rectShrinked, emptyGroupStringFormat);
			}
		}


		public virtual void PaintBusyWaitIndicator(Graphics g)
		{
			// Covers the view's whole client area with its busy image, text and font; treeListView
			// must already be set by Initialize.
			RenderingMethods.PaintBusyWaitDefault(g, this.treeListView.ClientRectangle, 
				this.treeListView.BusyWaitImage, 
				this.treeListView.BusyWaitText, 
				this.treeListView.Font,
				Color.White, Color.FromArgb(200, 200, 200), Color.White, Color.FromArgb(222, 222, 222), 160);
		}

		public virtual void PaintColumnFilterIndicator(Graphics g, Data.TreeListColumn column, Rectangle bounds)
		{
			// Needs at least 25 px, like the sort indicator. The glyph goes 20 px left of the
			// right edge and 4 px down. column.Filter must be non-null when this is called.
			if (bounds.Width < 25)
				return;

			Image filterImg = column.Filter.IsApplied ? SYSALIN.Controls.Grid.Properties.Resources.Filter_Office_Applied : SYSALIN.Controls.Grid.Properties.Resources.Filter_Office;
			g.DrawImage(filterImg, bounds.Right - 20, bounds.Top + 4);
		}


		public virtual void PaintSummaryRow(Graphics g, Rectangle bounds)
		{
			using(LinearGradientBrush brush = new LinearGradientBrush(bounds, 
					  this.backColorColumnHeaderFrom, this.backColorColumnHeaderTo, LinearGradientMode.Vertical))
			{
				using(Pen dividerPen = new Pen(this.dividerColor2))
				{
					Rectangle rect = bounds;
					g.FillRectangle(brush, rect);
					// Unlike the header background, the divider here is on the top edge and ends
					// at X + Width - 1.
					g.DrawLine(dividerPen, bounds.X, bounds.Y, bounds.Width + bounds.X - 1, bounds.Y);
				}
			}			
		}

		public virtual void PaintSummaryRowColumn(Graphics g, Data.TreeListColumn column, System.Collections.Generic.List<Grid.Summary.SummarizerBase> summarizers, Rectangle bounds)
		{
			using(Pen pen = new Pen(this.dividerColor2))
			{
				// The separator sits at X + Width, one pixel past the cell, and is inset 4 px at
				// both ends.
				g.DrawLine(pen, bounds.X + bounds.Width, bounds.Y + 4, bounds.X + bounds.Width, bounds.Y + bounds.Height - 4);
			}

			// Each summarizer gets its own line. The text box starts 6 px down and moves 20 px per
			// summarizer, so three summarizers start at Top+6, Top+26 and Top+46. Text does not
			// wrap, and an empty list draws only the separator.
			RectangleF textShrinked = RectangleF.FromLTRB(bounds.Left + 4, bounds.Top + 6, bounds.Right - 4, bounds.Bottom);
			StringFormat summarizerTextFormat = new StringFormat();
			summarizerTextFormat.FormatFlags |= StringFormatFlags.NoWrap;

			foreach (SYSALIN.Controls.Grid.Summary.SummarizerBase summarizer in summarizers)
			{
				// The font comes from the view, so Initialize must have run first.
				Font summarizerTextFont = this.treeListView.Font;			
				g.DrawString(summarizer.GetText(), summarizerTextFont, new SolidBrush(Color.FromArgb(22, 22, 22)), textShrinked, summarizerTextFormat);
				textShrinked.Y += 20;
			}				
		}

		public virtual void PaintScrollBarGap(Graphics g, Rectangle bounds)
		{
			g.FillRectangle(SystemBrushes.ControlLight, bounds);
		}

		/// <summary>
		/// A derived renderer can override this to hand out a different scroll bar renderer.
		/// </summary>
		public virtual ScrollBarExRenderer GetScrollBarRenderer()
		{
			return this.scrollBarRenderer;
		}

		/// <summary>
		/// Empty by default, so hovering changes nothing unless a derived renderer overrides this.
		/// </summary>
		public virtual void PaintHoveredRow(Graphics g, Data.TreeListRow row, Rectangle Bounds, Color hoverBackColor)
		{
		}

		// is not available in Office 2007:
		public virtual void PaintRowDetailsExpansionIndicator(Graphics g, Data.TreeListRow row, bool hoverred)
		{
		}

		public virtual void PaintFilterRowLine(System.Drawing.Graphics g, System.Drawing.Rectangle bounds)
		{
			// A fixed gray gradient from lighter at the top to darker at the bottom, independent
			// of the header colors.
			using(LinearGradientBrush brush = new LinearGradientBrush(bounds, 
					  Color.FromArgb(222, 222, 222), Color.FromArgb(144, 144, 144), LinearGradientMode.Vertical))
			{
				g.FillRectangle(brush, bounds);
			}
		}
	}
}
