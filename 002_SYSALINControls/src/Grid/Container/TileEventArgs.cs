/*
 * Event data carrying one Tile, given to the constructor and read-only afterwards.
 */
using System;

namespace SYSALIN.Controls.Grid.Container
{
    public class TileEventArgs : EventArgs
    {
		#region Properties
		private Tile tile;
		public Tile Tile
		{
			get
			{
				return tile;
			}
		}

		#endregion

		#region Constructors
		public TileEventArgs(Tile tile)
		{
			this.tile = tile;
		}

		#endregion
    }
}
