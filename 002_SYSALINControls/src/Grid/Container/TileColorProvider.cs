/*
 * Maps EnTileColor values to pairs of fixed colors. GetColorPair builds a fresh TileColorPair on
 * each call and fills it in a switch over the enum. TileColorPair is a plain mutable holder, so a
 * caller can change what it gets back without affecting later calls.
 */
using System.Drawing;

namespace SYSALIN.Controls.Grid.Container {
    /// <summary>
    /// Mutable pair of two colors; the constructor sets both, and the properties can replace either
    /// one later.
    /// </summary>
    public class TileColorPair {
        private Color color1;
        private Color color2;

        public Color Color1 {
            get {
                return color1;
            }
            set {
                color1 = value;
            }
        }

        public Color Color2 {
            get {
                return color2;
            }
            set {
                color2 = value;
            }
        }

        public TileColorPair(Color color1, Color color2) {
            this.color1 = color1;
            this.color2 = color2;
        }
    }

    public class TileColorProvider {
        /// <summary>
        /// In every listed case Color2 has higher red and green values than Color1. For example,
        /// Gray gives (64,64,64) then (92,92,92), and Gold gives (184,134,11) then (218,165,32).
        /// </summary>
        public static TileColorPair GetColorPair(EnTileColor tileColor) {
            // Both colors start as Color.Empty and stay empty when tileColor matches no case
            // below, since there is no default branch.
            TileColorPair pair = new TileColorPair(Color.Empty, Color.Empty);
            switch (tileColor) {
                case EnTileColor.Gray:
                    pair.Color1 = Color.FromArgb(64, 64, 64);
                    pair.Color2 = Color.FromArgb(92, 92, 92);
                    break;
                case EnTileColor.Green:
                    pair.Color1 = Color.FromArgb(131, 154, 66);
                    pair.Color2 = Color.FromArgb(155, 186, 57);
                    break;
                case EnTileColor.Cyan:
                    pair.Color1 = Color.FromArgb(81, 155, 164);
                    pair.Color2 = Color.FromArgb(100, 180, 186);
                    break;
                case EnTileColor.Orange:
                    pair.Color1 = Color.FromArgb(191, 60, 50);
                    pair.Color2 = Color.FromArgb(204, 82, 67);
                    break;
                // Red alone uses the named colors Maroon and Firebrick instead of explicit RGB
                // values.
                case EnTileColor.Red:
                    pair.Color1 = Color.Maroon;
                    pair.Color2 = Color.Firebrick;
                    break;
                case EnTileColor.Blue:
                    pair.Color1 = Color.FromArgb(19, 64, 109);
                    pair.Color2 = Color.FromArgb(31, 77, 154);
                    break;
                case EnTileColor.Violet:
                    pair.Color1 = Color.FromArgb(96, 8, 84);
                    pair.Color2 = Color.FromArgb(108, 19, 103);
                    break;
                case EnTileColor.Purple:
                    pair.Color1 = Color.FromArgb(80, 70, 166);
                    pair.Color2 = Color.FromArgb(100, 87, 185);
                    break;
                case EnTileColor.OrangeGradient:
                    pair.Color1 = Color.FromArgb(192, 64, 0);
                    pair.Color2 = Color.FromArgb(255, 128, 0);
                    break;
                case EnTileColor.Black:
                    pair.Color1 = Color.FromArgb(16, 16, 16);
                    pair.Color2 = Color.FromArgb(48, 48, 48);
                    break;
                case EnTileColor.Burgundy:
                    pair.Color1 = Color.FromArgb(112, 16, 40);
                    pair.Color2 = Color.FromArgb(140, 28, 56);
                    break;
                case EnTileColor.Gold:
                    pair.Color1 = Color.FromArgb(184, 134, 11);
                    pair.Color2 = Color.FromArgb(218, 165, 32);
                    break;
            }
            return pair;
        }
    }
}
