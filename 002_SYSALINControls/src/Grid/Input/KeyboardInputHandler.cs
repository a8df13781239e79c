using System;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Responsible for handling the keyboard input from the user to the Grid.
	/// </summary>
	internal class KeyboardInputHandler : InputHandlerBase
	{
		public KeyboardInputHandler(TreeListView treeListView)
			:base(treeListView) { }

		/// <summary>
		/// Helper-function to return the row of the active element.
		/// </summary>
		private TreeListRow GetActiveRow()
		{
			IDataElement dataElement = this.treeListView.ActiveElement as IDataElement;
			if (dataElement == null)
				return null;

			return dataElement.GetRow();
		}

		/// <summary>
		/// Helper-function to return the active cell.
		/// </summary>
		private TreeListCell GetActiveCell()
		{
			return this.treeListView.ActiveElement as TreeListCell;
		}

		/// <summary>
		/// Called when the user presses a key.
		/// </summary>
		/// <param name="e">Event information.</param>
		public virtual void OnKeyPress(KeyPressEventArgs e)
		{
			if (!this.treeListView.InEditMode && this.treeListView.SelectionType == SelectionType.Cell &&
				this.treeListView.ActiveElement is TreeListCell)
				((TreeListCell)this.treeListView.ActiveElement).OnKeyPress(e);
		}

		/// <summary>
		/// Processes a key message and generates the appropriate control events.
		/// </summary>
		/// <param name="msg">A System.Windows.Forms.Message, passed by reference that represents the Win32 message to process.</param>
		/// <param name="keyData">One of the System.Windows.Forms.Keys values that represents the key to process.</param>
		/// <returns>true if the character was processed by the control; otherwise, false.</returns>
		public virtual bool ProcessCmdKey(ref Message msg, Keys keyData)
		{
			// Takes the key from the message's WParam, so keyData modifiers are read separately
			// from Control.ModifierKeys.
			Keys keyCode = (Keys)(int)msg.WParam;

			bool controlPressed = (Control.ModifierKeys & Keys.Control) == Keys.Control;
			bool shiftPressed = (Control.ModifierKeys & Keys.Shift) == Keys.Shift;

			/// Filter event rows handle their own keys while in filter mode.
			if (this.treeListView.InFilterMode && keyCode == Keys.Escape)
			{
				treeListView.HideColumnFilter();
				return false;
			}

			// Escape discards the edit and returns before any navigation runs; Return and Tab
			// commit and then fall through so Tab can move to the next cell.
			if (this.treeListView.InEditMode)
			{
				if (keyCode == Keys.Escape)
				{
					this.treeListView.CancelEdit();
					this.treeListView.HideEditor();
					return false;
				}
				else if (keyCode == Keys.Return || keyCode == Keys.Tab)
				{
					this.treeListView.ApplyEdit();
				}
			}
			else if (this.treeListView.SelectionType == SelectionType.Cell && this.treeListView.ActiveElement is TreeListCell)
			{
				((TreeListCell)this.treeListView.ActiveElement).OnKeyDown(keyCode);

				// F2 starts editing only when a cell is active and not already being edited.
				if (keyCode == Keys.F2)
					this.treeListView.BeginEdit(false);
			}

			// Ctrl+A selects everything; a plain A returns false so the key is not consumed.
			if (keyCode == Keys.A)
			{
				if (controlPressed)
				{
					this.treeListView.SelectAll();
					return true;
				}
			}
			else if (keyCode == Keys.Up)
			{
				this.treeListView.ApplyEdit();
				TreeListRow activeRow = GetActiveRow();

				if (activeRow != null)
				{
					// On the first row Up moves to the filter row when it is shown, otherwise does
					// nothing but still consumes the key.
					if (activeRow.PreviousRow == null)
					{
						/// If filter row is present, select it.
						if (this.treeListView.ShowFilterRow)
						{
							TreeListRow filterRow = this.treeListView.FilterRow;
							DoUpDownSelection(filterRow, true);
							this.treeListView.Invalidate();
						}
					}
					else
					{
						TreeListRow prevRow = activeRow.PreviousRow;

						/// Scroll before tellin' them to stop. ;)
						int yPos = prevRow.PositionY - this.treeListView.GetRenderContext().ColumnHeaders.Height - GetGroupBoxHeight()
							- this.treeListView.GetRenderContext().FilterRow.Height;
						if (yPos <= this.treeListView.VerticalScrollBar.Value && yPos >= 0)
							this.treeListView.VerticalScrollBar.Value = yPos;

						DoUpDownSelection(prevRow, true);
						this.treeListView.Invalidate();
					}

					return true;
				}
			}
			else if (keyCode == Keys.Down)
			{
				this.treeListView.ApplyEdit();
				TreeListRow activeRow = GetActiveRow();

				if (activeRow != null)
				{
					// With no next row only the filter row wraps to the first visible row;
					// elsewhere Down is consumed with no effect.
					if (activeRow.NextRow == null)
					{
						/// If we're on the filter row, go to the top.
						if (activeRow is TreeListFilterRow && this.treeListView.ShowFilterRow)
						{
							TreeListRow firstRow = this.treeListView.GetFirstVisibleRow();
							// A filter that matches no row leaves none to go to.
							if (firstRow != null)
								DoUpDownSelection(firstRow, false);
							this.treeListView.Invalidate();
						}
						return true;
					}

					TreeListRow nextRow = activeRow.NextRow;

					/// Scroll before telling them to stop.
					int yPos = nextRow.PositionY + nextRow.Height - this.treeListView.GetRenderContext().Data.Height - this.treeListView.GetRenderContext().ColumnHeaders.Height - 
						this.treeListView.GetRenderContext().FilterRow.Height - GetGroupBoxHeight() + GetHScrollHeight();
					// Scrolls only when the row's bottom lies past the current viewport.
					if (yPos >= this.treeListView.VerticalScrollBar.Value)
					{
						this.treeListView.VerticalScrollBar.Value = yPos - 1;
					}

					DoUpDownSelection(nextRow, false);
					this.treeListView.Invalidate();

					return true;
				}
			}
			else if (keyCode == Keys.Next)
			{
				this.treeListView.ScrollPageDown();
				return true;
			}
			else if (keyCode == Keys.Prior)
			{
				this.treeListView.ScrollPageUp();
				return true;
			}
			else if (keyCode == Keys.Left || (keyCode == Keys.Tab && shiftPressed))
			{
				// In row mode Left and Shift+Tab collapse the active row instead of moving.
				if (this.treeListView.SelectionType == SelectionType.Row)
				{
					TreeListRow activeRow = GetActiveRow();
					/// Collapse the children.
					this.treeListView.CollapseRow(activeRow);
					return true;
				}
				else if (this.treeListView.SelectionType == SelectionType.None)
					return true;

				this.treeListView.ApplyEdit();
				TreeListCell activeCell = GetActiveCell();

				if (activeCell == null)
					return true;

				TreeListCell cell2Go = null;
				// At the first visible column Left wraps to the last cell of the previous row.
				if (activeCell.ParentColumn.VisibleIndex == 0)
				{
					cell2Go = ScrollToLastCellInPrevRow(activeCell);
				}
				else
				{
					cell2Go = ScrollLeft(activeCell);
				}

				// Shift+Tab moves without extending the selection; only Shift with the arrow key
				// extends it.
				DoLeftRightSelection(cell2Go, false, controlPressed, shiftPressed && (keyCode != Keys.Tab));

				this.treeListView.Invalidate();
				return true;
			}
			else if (keyCode == Keys.Right || (keyCode == Keys.Tab && !shiftPressed))
			{
				// In row mode Right and Tab expand the active row instead of moving.
				if (this.treeListView.SelectionType == SelectionType.Row)
				{
					TreeListRow activeRow = GetActiveRow();
					/// Expand the children.
					this.treeListView.ExpandRow(activeRow);
					return true;
				}
				else if (this.treeListView.SelectionType == SelectionType.None)
					return true;

				this.treeListView.ApplyEdit();
				TreeListCell activeCell = GetActiveCell();

				if (activeCell == null)
					return true;

				TreeListCell cell2Go = null;
				// At the last visible column Right wraps to the first cell of the next row.
				if (activeCell.ParentColumn.VisibleIndex == this.treeListView.Columns.SortedColumns.Length - 1)
				{
					cell2Go = ScrollToFirstCellInNextRow(activeCell);
				}
				else
				{
					cell2Go = ScrollRight(activeCell);
				}

				DoLeftRightSelection(cell2Go, true, controlPressed, shiftPressed);

				this.treeListView.Invalidate();
				return true;
			}

			return false;
		}

		/// <summary>
		/// Scrolls to the previous row's last cell.
		/// </summary>
		/// <param name="cell">Basis cell.</param>
		/// <returns>The cell that was retrieved.</returns>
		private TreeListCell ScrollToLastCellInPrevRow(TreeListCell cell)
		{
			// On the first row the same cell is returned, so the selection stays put.
			if (cell.ParentRow == null || cell.ParentRow.PreviousRow == null)
				return cell;

			/// Scroll to the bottom to the row.
			if (this.treeListView.HorizontalScrollBar.Visible)
				this.treeListView.HorizontalScrollBar.Value = this.treeListView.HorizontalScrollBar.Maximum;

			TreeListRow previousRow = cell.ParentRow.PreviousRow;
			/// Reset the vertical scroll.
			if (this.treeListView.VerticalScrollBar.Visible && this.treeListView.IsFirstVisibleRow(cell.ParentRow))
				this.treeListView.VerticalScrollBar.Value -= previousRow.Height;

			TreeListColumn firstColumn = this.treeListView.GetLastVisibleColumn();
			TreeListCell cell2Go = previousRow.GetCell(firstColumn);
			return cell2Go;
		}

		/// <summary>
		/// Scrolls to the next row's first cell.
		/// </summary>
		/// <param name="cell">Basis cell.</param>
		/// <returns>The cell that was retrieved.</returns>
		private TreeListCell ScrollToFirstCellInNextRow(TreeListCell cell)
		{
			if (cell.ParentRow == null || cell.ParentRow.NextRow == null)
				return cell;

			/// Set the current horizontal scroll back to zero.
			if (this.treeListView.HorizontalScrollBar.Visible)
				this.treeListView.HorizontalScrollBar.Value = this.treeListView.HorizontalScrollBar.Minimum;

			TreeListRow nextRow = cell.ParentRow.NextRow;
			/// Update the vertical scrolling.
			if (this.treeListView.VerticalScrollBar.Visible && this.treeListView.IsLastVisibleRow(cell.ParentRow))
				this.treeListView.VerticalScrollBar.Value += nextRow.Height;

			TreeListColumn firstColumn = this.treeListView.GetFirstVisibleColumn();
			TreeListCell cell2Go = nextRow.GetCell(firstColumn);
			return cell2Go;
		}

		/// <summary>
		/// Selects items left or right.
		/// </summary>
		/// <param name="cell2Go">Cell that will be active.</param>
		/// <param name="right">True if handling selection to the right, false otherwise.</param>
		/// <param name="controlPressed">True if the control key is pressed.</param>
		/// <param name="shiftPressed">True if the shift key is pressed.</param>
		private void DoLeftRightSelection(TreeListCell cell2Go, bool right, bool controlPressed, bool shiftPressed)
		{
			/// Simply select the next cell.
			if (!shiftPressed || !IsMultiSelect)
			{
				// Without Shift, or without multi-select, the block is dropped so the next Shift
				// move starts a fresh anchor.
				treeListView.SelectedElements.ClearAndRemoveSelection();

				SelectionUtil.SelectElement(cell2Go, true, true);

				/// Clear the block stored in the selection util.
				SelectionUtil.CurrentSelectionBlock.Clear();

				return;
			}

			/// Get the previous index of the selected element.
			int prevColIndex = GetActiveSelectedColIndex();
			int prevRowIndex = GetActiveSelectedRowIndex();
			int nextColIndex = cell2Go.ParentColumn.VisibleIndex;

			int dstLeftX = 0;
			int dstRightX = 0;
			int dstTopY = prevRowIndex;
			int dstBottomY = prevRowIndex;

			/// Determine the new dimensions of the though selection block.
			if (SelectionUtil.CurrentSelectionBlock.IsEmpty)
			{
				dstLeftX = Math.Min(prevColIndex, nextColIndex);
				dstRightX = Math.Max(prevColIndex, nextColIndex);
			}
			else
			{
				/// Determine which way we're moving.
				if (right)
				{
					/// We already have a block defined.
					if (prevColIndex == SelectionUtil.CurrentSelectionBlock.RightBottom.X)
					{
						dstRightX = nextColIndex;
						dstLeftX = SelectionUtil.CurrentSelectionBlock.LeftTop.X;
					}
					else if (prevColIndex == SelectionUtil.CurrentSelectionBlock.LeftTop.X)
					{
						dstLeftX = nextColIndex;
						dstRightX = SelectionUtil.CurrentSelectionBlock.RightBottom.X;
					}
				}
				else
				{
					/// We already have a block defined.
					if (prevColIndex == SelectionUtil.CurrentSelectionBlock.LeftTop.X)
					{
						dstLeftX = nextColIndex;
						dstRightX = SelectionUtil.CurrentSelectionBlock.RightBottom.X;
					}
					else if (prevColIndex == SelectionUtil.CurrentSelectionBlock.RightBottom.X)
					{
						dstRightX = nextColIndex;
						dstLeftX = SelectionUtil.CurrentSelectionBlock.LeftTop.X;
					}
				}

				dstTopY = SelectionUtil.CurrentSelectionBlock.LeftTop.Y;
				dstBottomY = SelectionUtil.CurrentSelectionBlock.RightBottom.Y;
			}

			/// Clear the current selection and create the new block.
			this.treeListView.SelectedElements.ClearAndRemoveSelection();

			// Receives a count from SelectAllCellsInRange; it is not read afterwards.
			int squaresSelected = 0;
			SelectionUtil.SelectAllCellsInRange(this.treeListView.Rows, ref squaresSelected,
				dstTopY, dstBottomY, dstLeftX, dstRightX);

			/// Activate the new cell.
			SelectionUtil.ActivateElement(cell2Go);
		}

		/// <summary>
		/// Scrolls the current view to the left.
		/// </summary>
		/// <param name="cell">Basis cell.</param>
		internal bool ScrollAlignLeft(TreeListCell cell)
		{
			if (cell.ParentColumn == null || cell.ParentColumn.Bounds.IsEmpty)
				return false;

			// Positive when the column starts left of the data area; the view is then scrolled
			// back by that amount.
			int xDiff = this.treeListView.GetRenderContext().Data.X - cell.ParentColumn.Bounds.X;
			if (xDiff < 0)
				return false;

			// Setting a value below the scrollbar minimum throws, so the view falls back to the
			// far left.
			try
			{
				treeListView.HorizontalScrollBar.Value -= xDiff;
			}
			catch
			{
				treeListView.HorizontalScrollBar.Value = 0;
			}

			return true;
		}

		/// <summary>
		/// Scrolls the current view to the top.
		/// </summary>
		/// <param name="cell">Basis cell.</param>
		internal bool ScrollAlignTop(TreeListCell cell)
		{
			if (cell.ParentRow == null || cell.ParentRow.Bounds.IsEmpty)
				return false;

			// Positive when the row starts above the data area; the view is scrolled up by that
			// amount.
			int yDiff = this.treeListView.GetRenderContext().Data.Y - cell.ParentRow.Bounds.Y;
			if (yDiff < 0)
				return false;

			try
			{
				this.treeListView.VerticalScrollBar.Value -= yDiff;
			}
			catch
			{
				this.treeListView.VerticalScrollBar.Value = 0;
			}

			return true;
		}

		/// <summary>
		/// Shifts the current view left one column-width.
		/// </summary>
		/// <param name="activeCell">Cell that is currently focused.</param>
		private TreeListCell ScrollLeft(TreeListCell activeCell)
		{
			TreeListColumn prevColumn = activeCell.ParentColumn.GetPrevVisibleColumn();
			if (prevColumn == null)
				return null;

			TreeListCell cell2Go = activeCell.ParentRow.GetCell(prevColumn.Index);

			// An empty bounds means the column is off-screen, so the view moves back by its full
			// width.
			if (prevColumn.Bounds.IsEmpty)
			{
				this.treeListView.HorizontalScrollBar.Value -= prevColumn.Width;
			}
			else
			{
				if (prevColumn.Bounds.X < this.treeListView.GetRenderContext().Data.X)
				{
					try
					{
						/// Determine if we're near the left border. If we are, just scroll back to zero.
						if (prevColumn.Bounds.Width > this.treeListView.HorizontalScrollBar.Value)
						{
							this.treeListView.HorizontalScrollBar.Value = 0;
						}
						else
						{
							this.treeListView.HorizontalScrollBar.Value -= prevColumn.Bounds.Width;
						}
					}
					catch
					{
						this.treeListView.HorizontalScrollBar.Value = 0;
					}
				}
			}

			return cell2Go;
		}

		/// <summary>
		/// Shifts the current view right one column-width.
		/// </summary>
		/// <param name="activeCell">Cell that is currently focused.</param>
		private TreeListCell ScrollRight(TreeListCell activeCell)
		{
			TreeListColumn nextColumn = activeCell.ParentColumn.GetNextVisibleColumn();
			TreeListCell cell2Go = activeCell.ParentRow.GetCell(nextColumn.Index);

			// A next column with empty bounds is off-screen, so the view moves forward by its full width.
			if (nextColumn.Bounds.IsEmpty)
			{
				this.treeListView.HorizontalScrollBar.Value = Math.Min(this.treeListView.HorizontalScrollBar.Value + nextColumn.Width,
					this.treeListView.HorizontalScrollBar.Maximum);
			}
			else
			{
				// Scrolls right by the column's width only when its right edge lies beyond the
				// control's width.
				if (nextColumn.Bounds.Right > this.treeListView.Width)
				{
					try
					{
						treeListView.HorizontalScrollBar.Value += nextColumn.Bounds.Width;
					}
					catch
					{
						treeListView.HorizontalScrollBar.Value = treeListView.HorizontalScrollBar.Maximum;
					}
				}
			}

			return cell2Go;
		}

		/// <summary>
		/// Selects items on a per-row basis.
		/// </summary>
		/// <param name="row2GoTo">Row to change the selection-state.</param>
		/// <param name="controlPressed">Is the control key pressed.</param>
		/// <param name="shiftPressed">Is the shift key pressed.</param>
		private void DoRowSelection(TreeListRow row2GoTo, bool controlPressed, bool shiftPressed)
		{
			/// Simply select the next row.
			if (!shiftPressed || !IsMultiSelect)
			{
				SelectNewElementForRow(row2GoTo, controlPressed);
				return;
			}
			else if (shiftPressed && this.treeListView.SelectionType == SelectionType.Row)
			{
				/// Get the previous index of the selected element.
				int nextRowIndex = row2GoTo.SelectionIndex;
				int prevRowIndex = GetActiveSelectedRowIndex();
				int selectFromIndex = prevRowIndex;

				/// Get the min and max rows that are selected.
				int minIndex = GetMinIndexOfSelectedRows();
				int maxIndex = GetMaxIndexOfSelectedRows();

				// After an earlier Shift move the active row is one end of the range, so the
				// opposite end is the anchor. Example: rows 3 to 6 selected with row 3 active
				// makes 6 the anchor.
				if (SelectionUtil.LastSelectWithShift)
				{
					/// At this point, neither active selection is the index. Therefore, 
					/// the active is decidedly the other bound of the selection.
					if (prevRowIndex == minIndex)
					{
						selectFromIndex = maxIndex;
					}
					else
					{
						selectFromIndex = minIndex;
					}
				}

				/// Select all the rows in between then and now.
				SelectRows(selectFromIndex, nextRowIndex, this.treeListView.IsGrouped, true);
				// Re-selects the target row after SelectRows so it becomes the active element.
				SelectionUtil.SelectElement(row2GoTo, true, true);

				SelectionUtil.LastSelectWithShift = true;
			}
		}

		/// <summary>
		/// Selects items up or down.
		/// </summary>
		/// <param name="row2GoTo">Row that will be active.</param>
		/// <param name="up">True if handling selection up, false otherwise.</param>
		private void DoUpDownSelection(TreeListRow row2GoTo, bool up)
		{
			bool controlPressed = (Control.ModifierKeys & Keys.Control) == Keys.Control;
			bool shiftPressed = (Control.ModifierKeys & Keys.Shift) == Keys.Shift;

			// Ctrl moves the active element without changing the selection in row mode.
			if (controlPressed)
			{
				SelectNewElementForRow(row2GoTo, controlPressed);
				return;
			}
			else if (IsRowSelectionType())
			{
				DoRowSelection(row2GoTo, controlPressed, shiftPressed);
				return;
			}
			
			/// Simply select the next cell.
			if (!shiftPressed || !IsMultiSelect)
			{
				SelectNewElementForRow(row2GoTo, controlPressed);
				return;
			}

			/// Get the previous index of the selected element.
			int prevColIndex = GetActiveSelectedColIndex();
			int prevRowIndex = GetActiveSelectedRowIndex();
			int nextRowIndex = row2GoTo.SelectionIndex;

			// Vertical extension keeps the current column range unless a block already exists.
			int dstLeftX = prevColIndex;
			int dstRightX = prevColIndex;
			int dstTopY = 0;
			int dstBottomY = 0;

			/// Determine the new dimensions of the though selection block.
			if (SelectionUtil.CurrentSelectionBlock.IsEmpty)
			{
				dstTopY = Math.Min(prevRowIndex, row2GoTo.SelectionIndex);
				dstBottomY = Math.Max(prevRowIndex, row2GoTo.SelectionIndex);
			}
			else
			{
				/// Determine which way we're moving.
				if (up)
				{
					/// We already have a block defined.
					if (prevRowIndex == SelectionUtil.CurrentSelectionBlock.LeftTop.Y)
					{
						dstTopY = nextRowIndex;
						dstBottomY = SelectionUtil.CurrentSelectionBlock.RightBottom.Y;
					}
					else if (prevRowIndex == SelectionUtil.CurrentSelectionBlock.RightBottom.Y)
					{
						dstBottomY = nextRowIndex;
						dstTopY = SelectionUtil.CurrentSelectionBlock.LeftTop.Y;
					}
				}
				else
				{
					/// We already have a block defined.
					if (prevRowIndex == SelectionUtil.CurrentSelectionBlock.RightBottom.Y)
					{
						dstBottomY = nextRowIndex;
						dstTopY = SelectionUtil.CurrentSelectionBlock.LeftTop.Y;
					}
					else if (prevRowIndex == SelectionUtil.CurrentSelectionBlock.LeftTop.Y)
					{
						dstTopY = nextRowIndex;
						dstBottomY = SelectionUtil.CurrentSelectionBlock.RightBottom.Y;
					}
				}

				dstLeftX = SelectionUtil.CurrentSelectionBlock.LeftTop.X;
				dstRightX = SelectionUtil.CurrentSelectionBlock.RightBottom.X;
			}

			/// Clear the current selection and create the new block.
			this.treeListView.SelectedElements.ClearAndRemoveSelection();

			int squaresSelected = 0;
			SelectionUtil.SelectAllCellsInRange(this.treeListView.Rows, ref squaresSelected,
				dstTopY, dstBottomY, dstLeftX, dstRightX);

			/// Activate the new cell.
			SelectionUtil.ActivateElement(row2GoTo.GetCell(prevColIndex));
		}

		/// <summary>
		/// Helper-function to selecte new element for a row.
		/// </summary>
		/// <param name="row2GoTo">Row to select.</param>
		/// <param name="controlPressed">True if the user held down the control key while selecting the element.</param>
		private void SelectNewElementForRow(TreeListRow row2GoTo, bool controlPressed)
		{
			TreeListElement element = null;

			/// Get our element.
			if (treeListView.SelectionType == SelectionType.Row)
			{
				element = row2GoTo;

				if (!controlPressed)
				{
					this.treeListView.SelectedElements.ClearAndRemoveSelection();
					SelectionUtil.SelectElement(element, true, true);
				}
				else
					SelectionUtil.ActivateElement(element);
			}
			else if (this.treeListView.SelectionType == SelectionType.Cell)
			{
				/// We want this to be on a per element basis - no sticky anchor cell.
				this.treeListView.SelectedElements.ClearAndRemoveSelection();

				// Cell mode assumes the active element is a cell; the cast throws otherwise.
				TreeListCell previous = (TreeListCell)this.treeListView.ActiveElement;
				int index = previous.ParentColumn.Index;
				element = row2GoTo.GetCell(index);

				/// Clear the current selection block.
				SelectionUtil.CurrentSelectionBlock.Clear();

				SelectionUtil.SelectElement(element, true, true);
			}

			// Ctrl moves mark the next Shift move as continuing from the range's far end.
			SelectionUtil.LastSelectWithShift = controlPressed;
		}
	}
}
