/*
 * Holds a rectangular selection as two index corners plus an empty flag; SetBlockSize fills the
 * corners and clears the flag, while Clear zeroes them and sets it again.
 */
using System.Drawing;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Holds the index-bounds of a selection.
	/// </summary>
	internal class SelectionBlock
	{
		/// <summary>Left-x and top-y.</summary>
		private Point leftTop;
		/// <summary>Right-x and bottom-y.</summary>
		private Point rightBottom;
		/// <summary>
		/// Needed because a cleared block and a real block at (0,0) have the same corner values.
		/// </summary>
		private bool isEmpty = true;

		public SelectionBlock()
		{
			this.leftTop = new Point();
			this.rightBottom = new Point();
		}

		/// <summary>
		/// Point is a struct, so callers get a copy and cannot move a corner through this getter.
		/// </summary>
		public Point LeftTop
		{
			get { return this.leftTop; }
		}
		public Point RightBottom
		{
			get { return this.rightBottom; }
		}
		public bool IsEmpty
		{
			get { return this.isEmpty; }
		}

		public void Clear()
		{
			this.leftTop = new Point();
			this.rightBottom = new Point();
			this.isEmpty = true;
		}
		public void SetBlockSize(int left, int top, int right, int bottom)
		{
			if (this.IsEmpty)
			{
				this.leftTop = new Point(left, top);
				this.rightBottom = new Point(right, bottom);
			}
			else
			{
				this.leftTop.X = left;
				this.leftTop.Y = top;
				this.rightBottom.X = right;
				this.rightBottom.Y = bottom;
			}

			this.isEmpty = false;
		}
	}
}
