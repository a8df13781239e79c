/*
 * Maps a tile color enum value to a pair of two related shades, built from fixed RGB values or
 * named system colors.
 */
using System.Drawing;

namespace SYSALIN.Controls.Grid.Common {
	public class TileColorProvider {

		/// <summary>
		/// Each call builds a new pair, so a caller may change the returned colors without
		/// affecting other callers.
		/// </summary>
		public static TileColorPair GetColorPair(EnTileColor tileColor) {
			// Both colors start as Color.Empty, so an enum value with no case below comes back as
			// a pair of empty colors rather than an error.
			TileColorPair tcp = new TileColorPair(Color.Empty, Color.Empty);
			switch(tileColor) {
				case EnTileColor.Gray:
					tcp.Color1 = Color.FromArgb(64,64,64);
					tcp.Color2 = Color.FromArgb(92,92,92);
					break;
				case EnTileColor.Green:
					tcp.Color1 = Color.FromArgb(131,154,66);
					tcp.Color2 = Color.FromArgb(155,186,57);
					break;
				case EnTileColor.Cyan:
					tcp.Color1 = Color.FromArgb(81,155,164);
					tcp.Color2 = Color.FromArgb(100,180,186);
					break;
				case EnTileColor.Orange:
					tcp.Color1 = Color.FromArgb(191,60,50);
					tcp.Color2 = Color.FromArgb(204,82,67);
					break;
				case EnTileColor.Red:
					tcp.Color1 = Color.Maroon;
					tcp.Color2 = Color.Firebrick;
					break;
				case EnTileColor.Blue:
					tcp.Color1 = Color.FromArgb(19,64,109);
					tcp.Color2 = Color.FromArgb(31,77,154);
					break;
				case EnTileColor.Violet:
					tcp.Color1 = Color.FromArgb(96,8,84);
					tcp.Color2 = Color.FromArgb(108,19,103);
					break;
					case EnTileColor.Purple:
					tcp.Color1 = Color.FromArgb(80,70,166);
					tcp.Color2 = Color.FromArgb(100,87,185);
					break;

			}
			return tcp;
		}

	}
}
