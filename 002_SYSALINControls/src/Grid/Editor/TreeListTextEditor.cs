/*
 * Borderless TextBox used as an inline cell editor. Initialize stores the EditorController, copies
 * the view's font, and sizes and places both itself and its EditorHost. The layout depends on the
 * cell's alignment, word wrap, tree indent, group offset and image. Key down and key up go to the
 * TreeListView before the TextBox handles them, and ApplyEdit writes the text back into the cell
 * and refreshes the view. Initialize must run before any key handling or ApplyEdit, because both
 * read the controller.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using SYSALIN.Controls.Grid;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Editor
{
	/// <summary>
	/// Editor for inline editing
	/// </summary>
	/// <example>
	/// Inline editing can be activated for grid items like this:
	/// <code lang="CS">
	/// myColumn.ColumnEditor = new SYSALIN.Controls.Grid.Editor.TreeListTextEditor();
	/// </code>
	/// </example>
    [System.ComponentModel.ToolboxItem(false)]
    public class TreeListTextEditor : TextBox, ITreeListEditor
    {
        private EditorController controller;

        public TreeListTextEditor()
        {
            BorderStyle = BorderStyle.None;
            AutoSize = false;
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            controller.TreeListView.OnEditorKeyDown(this, e);
            base.OnKeyDown(e);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            controller.TreeListView.OnEditorKeyUp(this, e);
            base.OnKeyUp(e);
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            Keys key = (Keys)(int)msg.WParam;
            // Left and Right return false without the base call, so they are not treated as
            // command keys and reach the text box to move the caret.
            if (key == Keys.Left || key == Keys.Right)
                return false;
            return base.ProcessCmdKey(ref msg, keyData);
        }

        #region IEditor Members

        /// <summary>
        /// Returns or sets the data a cell holds
        /// </summary>
        public object Data
        {
            get { return Text; }
            set
            {
                // A null value leaves the current text unchanged. Otherwise the caret moves to the
                // end of the new text.
                if(value != null)
                {
                    Text = value.ToString();
                    SelectionStart = Text.Length;
                }
            }
        }

        /// <summary>
        /// <see cref="ITreeListEditor.ApplyEdit"/>
        /// </summary>
        public void ApplyEdit()
        {
            // The text is stored in the type of the cell's value where it converts (42 in a column
            // of numbers stays a number); other text is stored as it is.
            object value = this.Data;
            // With the base Value getter a null value reads as an empty string, so such a cell
            // takes the text as a string.
            try { value = System.Convert.ChangeType(value, controller.Cell.Value.GetType()); }
            catch (System.SystemException) { }
            controller.Cell.Value = value;
            controller.TreeListView.Refresh();
        }

        /// <summary>
        /// <see cref="ITreeListEditor.BeginEdit"/>
        /// </summary>
        public void BeginEdit()
        {
            // not needed in this editor
        }

        /// <summary>
        /// <see cref="ITreeListEditor.CancelEdit"/>
        /// </summary>
        public void CancelEdit()
        {
            // not needed in this editor
        }

		/// <summary>
		/// <see cref="ITreeListEditor.Initialize"/>
		/// </summary>
		/// <param name="controller"></param>
		public void Initialize(EditorController controller)
		{
			this.controller = controller;
			Font = this.controller.TreeListView.Font;

			bool rightToLeft = this.controller.TreeListView.RightToLeft == RightToLeft.Yes;

			// get needed objects
			TreeListCell cell = controller.Cell;
			TreeListColumn column = cell.ParentColumn;
			EditorHost host = controller.Host;
			host.BorderStyle = BorderStyle.FixedSingle;

			// calculate positions and size
			int yPos = (int)(host.Bounds.Height/2d - controller.TreeListView.TextHeight/2d);

			bool wordWrap = cell.WordWrap || column.WordWrap;
			// Word wrap on either the cell or the column makes the box multiline, fills the host's
			// height and starts it at the top.
			if(wordWrap)
			{
				WordWrap = true;
				Multiline = true;
				yPos = 0;

				Height = host.Bounds.Height;
			}

			if(!rightToLeft)
				CalculateBoundsLeftAlign(controller, cell, column, host, yPos, wordWrap);
			else
				CalculateBoundsRightAlign(controller, cell, column, host, yPos, wordWrap);
		}

        #endregion IEditor Members

		private void CalculateBoundsRightAlign(EditorController controller, TreeListCell cell, TreeListColumn column, EditorHost host, int yPos, bool wordWrap)
		{
			int xPos = 0;
			switch(column.AlignCellHorizontal)
			{
				case StringAlignment.Near:
					TextAlign = HorizontalAlignment.Left;
					// For right-to-left, near alignment keeps the box at the host's left and
					// narrows the host instead of moving it.
					xPos = 0;

					int width = 4;

					// In tree mode the host width becomes the column width minus 4, the indent and
					// 18 for the expander. Example: column 200 and indent 16 give 200-38 = 162.
					if(column == this.controller.TreeListView.TreeColumn && this.controller.TreeListView.TreeMode)
					{
						width += cell.ParentRow.Indent + 18;
						this.controller.Host.Width = this.controller.Cell.ParentColumn.Bounds.Width - width;
					}
					if(controller.Cell.CellImage != null)
					{
						// An image shrinks the host by the image's width plus 4.
						this.controller.Host.Width -= this.controller.Cell.CellImage.Width + 4;
					}
					
					break;
				case StringAlignment.Center:
					TextAlign = HorizontalAlignment.Center;
					break;
				case StringAlignment.Far:
					TextAlign = HorizontalAlignment.Right;
					break;
			}
			// The right edge stays 3 pixels inside the host's right border.
			Bounds = Rectangle.FromLTRB(xPos, yPos, host.Bounds.Width - 3, host.Bounds.Height - yPos);
		}

		private void CalculateBoundsLeftAlign(EditorController controller, TreeListCell cell, TreeListColumn column, EditorHost host, int yPos, bool wordWrap)
		{
			int xPos = 0;
			switch(column.AlignCellHorizontal)
			{
				case StringAlignment.Near:
					TextAlign = HorizontalAlignment.Left;

					// Wrapped text starts 1 pixel in, single-line text 4 pixels.
					xPos = wordWrap ? 1 : 4;

					int width = 0;

					// In tree mode the host moves right of the column's left edge by the indent
					// plus 18 for the expander.
					if(column == this.controller.TreeListView.TreeColumn && this.controller.TreeListView.TreeMode)
					{
						width += cell.ParentRow.Indent + 18;
						this.controller.Host.Left = width + this.controller.Cell.ParentColumn.Bounds.Left;
					}
					// In a group, the first visible column places the host at the group's left
					// edge, replacing any left set by the tree step. The group offset is also
					// added to the width taken off.
					if(this.controller.Cell.ParentRow.ParentGroup != null && this.controller.Cell.ParentColumn.VisibleIndex == 0)
					{
						width += this.controller.Cell.ParentRow.ParentGroup.Bounds.Left;
						this.controller.Host.Left = this.controller.Cell.ParentRow.ParentGroup.Bounds.Left;
					}
					// An image pushes the host right by its width plus 2 and narrows it by the
					// same amount.
					if(controller.Cell.CellImage != null)
					{
						width += controller.Cell.CellImage.Width + 2;
						this.controller.Host.Left +=  controller.Cell.CellImage.Width + 2;
					}
					// All offsets are taken off the host width once. Example: indent 16 in tree
					// mode and a 16-pixel image give 34+18 = 52.
					this.controller.Host.Width -= width;
					break;
				// Centered and far-aligned columns keep the host where it is and only align the
				// text.
				case StringAlignment.Center:
					TextAlign = HorizontalAlignment.Center;
					break;
				case StringAlignment.Far:
					TextAlign = HorizontalAlignment.Right;
					break;
			}
			// Example: host 120x20 and TextHeight 13 give yPos (int)(10-6.5) = 3, so a single-line
			// near-aligned box spans 4..120 and 3..17.
			Bounds = Rectangle.FromLTRB(xPos, yPos, host.Bounds.Width, host.Bounds.Height - yPos);
		}

		/// <summary>
		/// The cell that is associated with the editor
		/// </summary>
		public TreeListCell Cell
		{
			get { return controller.Cell; }
		}
	}
}
