/*
 * Read-only event data that bundles a row, a Graphics object and a Rectangle, each set once by the
 * internal constructor.
 */
using System;
using SYSALIN.Controls.Grid.Data;
using System.Drawing;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Events
{
	public class RowDetailsEventArgs : EventArgs
	{
		private TreeListRow row;
		private Graphics graphics;
		private Rectangle bounds;
		
		internal RowDetailsEventArgs(TreeListRow row, Graphics g, Rectangle bounds)
		{
			this.row = row;
			this.graphics = g;
			this.bounds = bounds;
		}

		/// <summary>
		/// Handlers draw with this Graphics, which the caller supplies; this class never disposes
		/// it.
		/// </summary>
		public Graphics Graphics
		{
			get { return this.graphics; }
		}

		public Rectangle Bounds
		{
			get { return this.bounds; }
		}

		public TreeListRow Row
		{
			get { return this.row; }
		}
	}
}
