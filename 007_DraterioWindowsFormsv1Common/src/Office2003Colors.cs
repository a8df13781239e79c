/*
 * Holds fixed Office 2003 colours as static read-only fields. Most of them come as Begin/End or
 * Begin/Middle/End sets that a painter blends into gradients.
 */
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The Office 2003 (blue) palette that the Office 2003 look of the styles and controls draws with.
    /// </summary>
    public static class Office2003Colors
    {
        /// <summary>
        /// Color is a struct and cannot be a const, so these are readonly fields, each set once
        /// when the type is first used.
        /// </summary>
        public static readonly Color MenuBorder = Color.FromArgb(0, 45, 150);
        /// <summary>
        /// Same value as MenuStripBegin, and ToolStripEnd is the same value as MenuBandEnd.
        /// </summary>
        public static readonly Color ToolStripMiddle = Color.FromArgb(158, 190, 245);
        public static readonly Color ToolStripEnd = Color.FromArgb(123, 164, 224);
        public static readonly Color ToolStripEndLine = Color.FromArgb(59, 97, 156);
        public static readonly Color TitleBarBegin = Color.FromArgb(89, 135, 214);
        public static readonly Color TitleBarEnd = Color.FromArgb(4, 57, 148);
        public static readonly Color MenuStripBegin = Color.FromArgb(158, 190, 245);
        public static readonly Color MenuStripEnd = Color.FromArgb(196, 218, 250);
        public static readonly Color MenuBandBegin = Color.FromArgb(227, 239, 255);
        public static readonly Color MenuBandMiddle = Color.FromArgb(203, 225, 252);
        public static readonly Color MenuBandEnd = Color.FromArgb(123, 164, 224);
        public static readonly Color ButtonBarBegin = Color.FromArgb(221, 236, 254);
        public static readonly Color ButtonBarEnd = Color.FromArgb(129, 169, 226);
        public static readonly Color ButtonBarSelectedBegin = Color.FromArgb(255, 213, 140);
        public static readonly Color ButtonBarSelectedEnd = Color.FromArgb(255, 173, 85);
        public static readonly Color ButtonBarHoverBegin = Color.FromArgb(255, 255, 220);
        public static readonly Color ButtonBarHoverEnd = Color.FromArgb(247, 192, 91);
        /// <summary>
        /// Unlike the hover pair, the pressed pair starts with the lower channel values and ends
        /// with the higher ones, so its gradient runs the other way.
        /// </summary>
        public static readonly Color ButtonBarPressedBegin = Color.FromArgb(254, 128, 62);
        public static readonly Color ButtonBarPressedEnd = Color.FromArgb(255, 223, 154);
        public static readonly Color ToolDropDownButtonHoverBegin = Color.FromArgb(255, 255, 222);
        public static readonly Color ToolDropDownButtonHoverEnd = Color.FromArgb(255, 203, 136);
        /// <summary>
        /// Same value as MenuBandBegin.
        /// </summary>
        public static readonly Color ToolDropDownButtonPressedBegin = Color.FromArgb(227, 239, 255);
        public static readonly Color ToolDropDownButtonPressedEnd = Color.FromArgb(147, 181, 231);
    }
}
