using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using SYSALIN.Controls.Grid.Filter;

namespace SYSALIN.Controls.Grid.Data
{
    /// <summary>
    /// Base class for all cell objects
    /// </summary>
    public class TreeListCell : TreeListElement, IDataElement
    {
        #region member fields

        private TreeListRow parentRow;
        private TreeListColumn parentColumn;

        private object value;
        private Image cellImage;
        private Color backColor;
        private Color foreColor;
        private Font cellFont;
        protected int height;
        private bool wordWrap;

        /// <summary>
        /// Recorded during Paint and read by GetFullWidth, so the width is only meaningful after
        /// the cell has been painted.
        /// </summary>
        private int xPosText;

        /// <summary>
        /// Font used by the last Paint, read by GetFullWidth when no cell font is set.
        /// </summary>
        private Font paintFont;

		private int imageOffSetVertical = 3;
		private int textOffSetVertical = 3;
        private int textOffSetHorizontal = 6;
		private int imageOffSetHorizontal = 3;

        #endregion member fields

		#region constructors
		public TreeListCell()
        {
            // The value starts as an empty string. The Value getter also turns a null stored later
            // into an empty string.
            this.value = "";
            backColor = Color.Empty;
            foreColor = Color.Empty;
        }

        public TreeListCell(object value) : this()
        {
            this.value = value;
        }
        #endregion constructors

        /// <summary>
        /// Specifies wether to wrap the conetnt in short cells
        /// </summary>
        public bool WordWrap
        {
            get { return wordWrap; }
            set
            {
                if (wordWrap != value)
                {
                    wordWrap = value;
                    // Invalidates only when the value changes and the cell is attached to a view.
                    if (TreeListView != null)
                        TreeListView.Invalidate();
                }
            }
        }

        public TreeListCell(object value, Image image) : this(value)
        {
            cellImage = image;
        }
        
        /// <summary>
        /// Get or sets the image of a cell
        /// </summary>
        public Image CellImage
        {
            get { return cellImage; }
            set { cellImage = value; }
        }

        /// <summary>
        /// Gets or sets the font of the cell
        /// </summary>
        public Font CellFont
        {
            get { return cellFont; }
            set { cellFont = value; }
        }
        
		/// <summary>
		/// Gets or sets the Image offset from topleft corner
		/// </summary>
		[Obsolete("Is replaced by ImageOffsetHorizontal, wrong naming here")]
		public int ImageOffSetVertical
		{
			get { return imageOffSetVertical; }
			set { imageOffSetVertical = value; }
		}

		/// <summary>
		/// Gets or sets the text offset from the right edge of the image
		/// </summary>
		[Obsolete("Is replaced by TextOffsetHorizontal, wrong naming here")]
		public int TextOffSetVertical
		{
			get { return textOffSetVertical; }
			set { textOffSetVertical = value; }
		}

		/// <summary>
		/// Gets or sets the Image offset from topleft corner
		/// </summary>
		public int ImageOffSetHorizontal
		{
			get { return imageOffSetHorizontal; }
			set { imageOffSetHorizontal = value; }
		}

		/// <summary>
		/// Gets or sets the text offset from the right edge of the image
		/// </summary>
		public int TextOffSetHorizontal
        {
            get { return textOffSetHorizontal; }
            set { textOffSetHorizontal = value; }
        }

        /// <summary>
        /// Gets the index of the cell in the row selection order
        /// </summary>
        public override int SelectionIndex
        {
            // The row's selection index always wins. The getter never returns what the setter
            // stores.
            get { return ParentRow.SelectionIndex; }
            internal set { base.SelectionIndex = value; }
        }

        /// <summary>
        /// Gets the tree list view the cell belongs to
        /// </summary>
        public override TreeListView TreeListView
        {
            get
            {
                // A detached cell has no view. Assignments are ignored.
                if (parentRow == null)
                    return null;
                return parentRow.TreeListView;
            }
            set { }
        }

        /// <summary>
        /// Gets or sets the value of the cell
        /// </summary>
        public virtual object Value
        {
            get
            {
                // Null is replaced and stored, so Text never sees a null.
                if (value == null)
                    value = "";
                return value;
            }
            set { this.value = value; }
        }
        
        /// <summary>
        /// Gets the display text of the cell
        /// </summary>
        public virtual string Text
        {
            get
            {
                string result = Value.ToString();

                // The column's format is applied to Value, for example "{0:N2}" with 3.5 gives
                // "3.50" in the current culture. An invalid format is rethrown as
                // ArgumentException, which surfaces during painting.
                if (ParentColumn != null && !string.IsNullOrEmpty(ParentColumn.FormatString))
                {
                    try
                    {
                        result = string.Format(ParentColumn.FormatString, Value);
                    }
                    catch (Exception ex)
                    {
                        throw new ArgumentException("Invalid Format-String defined", ex);
                    }
                }

                return result;
            }
        }

        /// <summary>
        /// Gets the parent row the cell resides in
        /// </summary>
        public TreeListRow ParentRow
        {
            get { return parentRow; }
            internal set { parentRow = value; }
        }

        /// <summary>
        /// Gets the parent column 
        /// </summary>
        public TreeListColumn ParentColumn
        {
            get { return parentColumn; }
            internal set { parentColumn = value; }
        }

        /// <summary>
        /// Gets or sets the background color of the cell
        /// </summary>
        public Color BackColor
        {
            get { return backColor; }
            set { backColor = value; }
        }

        /// <summary>
        /// Gets or sets the foreground color of the cell
        /// </summary>
        public Color ForeColor
        {
            get { return foreColor; }
            set { foreColor = value; }
        }

        #region methods

        /// <summary>
        /// Paints the background of a cell
        /// </summary>
        /// <param name="g"></param>
        /// <param name="bounds"></param>
        public virtual void PaintBackground(Graphics g, Rectangle bounds)
        {
            //check if rendering of background is necesseary at all
            if (g.IsVisible(bounds))
            {
                // In any other selection mode this method draws nothing.
                if (TreeListView.SelectionType == SelectionType.Cell)
                {
                    // Inset 1 px at the top and right so the fill does not cover the vertical grid
                    // line drawn at Right - 1.
                    Rectangle area = Rectangle.FromLTRB(bounds.Left, bounds.Top + 1, bounds.Right - 1, bounds.Bottom);

                    // Selection takes precedence over BackColor. A selected cell with
                    // ShowSelection off gets neither fill.
                    if (IsSelected && ParentColumn.ShowCellSelection)
                    {
                        if (TreeListView.ShowSelection)
                            TreeListView.Renderer.PaintSelectedElement(g, this, area, TreeListView.SelectionBackColor);
                    }
					else if (!BackColor.Equals(Color.Empty))
	                {
		                using(SolidBrush b = new SolidBrush(BackColor))
		                {
			                g.FillRectangle(b, area);
		                }
	                }

                    // The focus rectangle uses the full bounds, not the inset area.
                    if (TreeListView.ActiveElement == this && TreeListView.ShowFocusRectangle)
                        TreeListView.Renderer.PaintFocusRectangle(g, bounds);
                }
            }
        }

        /// <summary>
        /// Paints a vertical grid line next to the cell
        /// </summary>
        /// <param name="g"></param>
        /// <param name="bounds"></param>
        public virtual void PaintGridLines(Graphics g, Rectangle bounds)
        {
            using (Pen p = new Pen(TreeListView.GridLineColorVertical, 1))
            {
                g.DrawLine(p, bounds.Right -1, bounds.Top, bounds.Right -1 , bounds.Bottom);
            }
        }

        /// <summary>
        /// Paints the cell
        /// </summary>
        /// <param name="g"></param>
        /// <param name="font"></param>
        /// <param name="textBrush"></param>
        /// <param name="bounds"></param>
		public virtual void Paint(Graphics g, Font font, SolidBrush textBrush, Rectangle bounds, int indention, int expansionWidth)
        {
			// For example, indent 20, image offset 3 and expansion 16 give 39, so text starts at
			// bounds.Left + 39. The extra 6 below affects only xPos, which only the right to left
			// path uses.
			int xPos = indention + imageOffSetHorizontal + expansionWidth;
            xPosText = bounds.Left + xPos;

            if(expansionWidth > 0)
                xPos += 6;

			bool rightToLeft = this.TreeListView.RightToLeft == RightToLeft.Yes;

            // if there is an image to paint, paint
            if (CellImage != null)
            {
                // if cell alignment left paint image
                if (ParentColumn.AlignCellHorizontal == StringAlignment.Near)
                {
                    // vertically align image in center of cell
                    int yPos = bounds.Y + (bounds.Height / 2) - (CellImage.Height / 2);
					
					// In left to right mode the image is drawn only if it fits completely, but the
					// text offset below still advances.
					if(!rightToLeft)
					{
						// if Image fits in cell paint it
						if (bounds.Right > xPosText + CellImage.Width)
							g.DrawImage(CellImage,
								new Rectangle(xPosText, yPos, CellImage.Width, CellImage.Height)
								);
					}
					else
					{
						// Mirrored from the right edge, and drawn only if it starts inside the
						// cell.
						int rtlXPos = bounds.Right - xPos - this.cellImage.Width;
						if(bounds.Left < rtlXPos)
							g.DrawImageUnscaled(CellImage, rtlXPos, yPos);
					}
					// Offsets move only for Near alignment. With other alignments the image is
					// neither drawn nor reserved.
					xPos += cellImage.Width + this.textOffSetHorizontal;
                    xPosText += CellImage.Width + this.textOffSetHorizontal;
                }
            }
            else
            {
                // Without an image the net shift is textOffSetHorizontal - imageOffSetHorizontal,
                // which is 6 - 3 = 3 with the defaults.
                xPosText += textOffSetHorizontal;
                xPosText -= imageOffSetHorizontal;
            }

            // create stringformat for painting
            StringFormat format = new StringFormat(StringFormat.GenericTypographic);
            format.Trimming = StringTrimming.EllipsisCharacter;

            // No wrapping unless the cell or its column enables it.
            if(!ParentColumn.WordWrap && !WordWrap)
                format.FormatFlags = StringFormatFlags.NoWrap;

            format.LineAlignment = StringAlignment.Center;

            // format for column allignment

            format.Alignment = ParentColumn.AlignCellHorizontal;
 
			if(rightToLeft)
				format.FormatFlags = StringFormatFlags.DirectionRightToLeft;

            // if no special font defined used the one from control
            paintFont = cellFont ?? font;

			if(!rightToLeft)
			{
				// Far-aligned text keeps a textOffSetHorizontal gap at the right edge.
				int panelIndentWidth = (format.Alignment == StringAlignment.Far) ? textOffSetHorizontal : 0;
				RectangleF drawRect = RectangleF.FromLTRB(
					xPosText, bounds.Top + 1, bounds.Right - panelIndentWidth, bounds.Bottom);
                
                // if the cell is not a filter row cell make the calculation
                if (!(ParentRow is TreeListFilterRow))
                {

                    var filters = GetFilters();
                                    
                    // Highlights are rendered before the text so the text ends up on top. The
                    // global filter comes first, then the column filter.
                    foreach (FilterBase filter in filters)
                    {
                        // get filter value
                        string strVal = (filter.Value == null) ? "" : filter.Value.ToString();

                        // if filter value exist, display it
                        if (!string.IsNullOrEmpty(strVal))
                        {
                            TextTraceSettings display = filter.TraceSettings;

                            // print out each line of heighlighted text
                            display.Render(g, this.Text, paintFont, format, drawRect, strVal);
                        }
                    }
                }

                // Nothing is drawn when the column leaves 1 px or less.
                if (drawRect.Width > 1)
				    g.DrawString(this.Text, this.paintFont, textBrush, drawRect, format);
			}
			else
			{
				TextFormatFlags flags = new TextFormatFlags();
				flags = TextFormatFlags.Right;
				flags |= TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix | TextFormatFlags.RightToLeft | TextFormatFlags.PreserveGraphicsClipping | TextFormatFlags.PreserveGraphicsTranslateTransform | TextFormatFlags.NoPadding;
				flags |= TextFormatFlags.VerticalCenter;

				// Right to left text is drawn with TextRenderer and the view's font, not CellFont.
				Rectangle drawRect = Rectangle.FromLTRB(this.xPosText - xPos + 13, bounds.Top + 1, bounds.Right - xPos, bounds.Bottom);
				TextRenderer.DrawText(g, this.Text, TreeListView.Font, drawRect, textBrush.Color, flags);
			}
        }


        private List<FilterBase> GetFilters()
        {
			// Only applied filters in trace mode are returned. The list is empty when the cell is
			// detached.
			List<FilterBase> filters = new List<FilterBase>();
            TreeListView view = TreeListView;
            if (view != null)
            {
                if (view.GlobalFilter != null && view.GlobalFilter.IsApplied && view.GlobalFilter.IsTraceMode)
                    filters.Add(view.GlobalFilter);
                    
                if (ParentColumn != null && ParentColumn.Filter != null && ParentColumn.Filter.IsApplied && ParentColumn.Filter.IsTraceMode)
                    filters.Add((FilterBase)ParentColumn.Filter);
            }
            return filters;
        }

		#region event-methods

		/// <summary>
		/// This event is fired when a cell gets into edit-mode
		/// </summary>
		public virtual void OnEdit()
		{
		}

		/// <summary>
		/// Fired when a key was pressed while the cell is active
		/// </summary>
		/// <param name="keys"></param>
		public virtual void OnKeyDown(Keys keys)
		{
		}

        /// <summary>
        /// Event
        /// </summary>
        /// <param name="e"></param>
        public virtual void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
		{
		}
   
		#endregion

        /// <summary>
        /// Gets the parent row of the cell.
        /// </summary>
        /// <returns></returns>
        public TreeListRow GetRow()
        {
            return parentRow;
        }

		/// <summary>
		/// Event method
		/// </summary>
		/// <param name="e"></param>
		public virtual void OnKeyPress(System.Windows.Forms.KeyPressEventArgs e)
		{
		}

		/// <summary>
		/// Returns a deep copy of the cell. But no copy of the parent row and column.
		/// </summary>
		/// <returns></returns>
		public TreeListCell Copy()
		{
			// Only value and image are carried over, and the value object itself is shared. The
			// copy is always a plain TreeListCell, even for subclasses.
			TreeListCell deepCopy = new TreeListCell(this.Value, this.CellImage);
			
			return deepCopy;
		}

		/// <summary>
		/// Gets the cell's width
		/// </summary>
		/// <returns></returns>
		internal int GetFullWidth()
		{
			// Measured from the column's left edge to the end of the text, using xPosText from the
			// last paint.
			int width = this.xPosText - this.ParentColumn.Bounds.Left;
			Size txtSize = TextRenderer.MeasureText(this.Text, this.CellFont ?? this.paintFont);
			width += txtSize.Width;

			return width;
		}

        public virtual void OnMouseHover(MouseEventArgs e)
        {
        }

        public virtual void OnMouseUp(MouseEventArgs e)
        {
        }

        public virtual void OnMouseClick(MouseEventArgs e)
        {
        }

        public virtual void OnMouseLeave(MouseEventArgs e)
        {
        }

        #endregion methods

        public int Height
        {
            get { return height; }
            set { height = value; }
        }
    }
}
