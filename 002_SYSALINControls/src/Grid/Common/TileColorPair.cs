/*
 * Holds two colors as a mutable pair; TileColorProvider returns one per tile color, and the
 * constructor stores both values unchecked.
 */
using System.Drawing;

namespace SYSALIN.Controls.Grid.Common {
	public class TileColorPair {

		#region Fields

		private Color color1;
		private Color color2;

		#endregion Fields

		#region Properties

		public Color Color1 {
			get { return color1; }
			set { color1 = value; }
		}

		public Color Color2 {
			get { return color2; }
			set { color2 = value; }
		}
	
		#endregion Properties

		#region Constructors

		public TileColorPair( Color color1, Color color2) {
				this.color1 = color1;
				this.color2 = color2;
		}

		#endregion Constructors

	}
}
