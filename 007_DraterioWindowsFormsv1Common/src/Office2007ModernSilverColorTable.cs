/*
 * Supplies fixed colours for menu and toolbar painting by overriding nineteen
 * ProfessionalColorTable properties. Every property not overridden keeps the value the base table
 * returns. A ToolStripProfessionalRenderer constructed with this table reads these properties when
 * it paints buttons, menu items, grips, separators and overflow buttons.
 */
using System.Windows.Forms;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    public class Office2007ModernSilverColorTable : ProfessionalColorTable
    {
        /// <summary>
        /// Each getter builds a new Color on every call. The three-argument FromArgb sets alpha to
        /// 255, so every colour here is fully opaque.
        /// </summary>
        public override Color ButtonSelectedHighlightBorder { get { return Color.FromArgb(124, 124, 148); } }
        public override Color MenuItemPressedGradientBegin { get { return Color.FromArgb(232, 233, 241); } }
        public override Color MenuItemPressedGradientEnd { get { return Color.FromArgb(186, 185, 205); } }
        public override Color ButtonPressedBorder { get { return Color.FromArgb(185, 208, 237); } }
        public override Color ButtonPressedGradientBegin { get { return Color.FromArgb(244 , 185 , 127); } }
        /// <summary>
        /// Middle and End hold the same colour, so the part of the pressed gradient between those
        /// two stops is a solid fill.
        /// </summary>
        public override Color ButtonPressedGradientMiddle { get { return Color.FromArgb(255, 196, 68); } }
        public override Color ButtonPressedGradientEnd { get { return Color.FromArgb(255, 196, 68); } }
        public override Color MenuItemSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color MenuItemSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        public override Color GripDark { get { return Color.FromArgb(112, 118, 126); } }
        public override Color GripLight { get { return Color.FromArgb(248, 248, 248); } }
        public override Color SeparatorDark { get { return Color.FromArgb(154, 198, 255); } }
        public override Color SeparatorLight { get { return Color.FromArgb(255, 255, 255); } }
        public override Color OverflowButtonGradientBegin { get { return Color.FromArgb(180, 178, 206); } }
        /// <summary>
        /// Here Begin and Middle are equal, so the overflow button's colour only changes between
        /// Middle and End.
        /// </summary>
        public override Color OverflowButtonGradientMiddle { get { return Color.FromArgb(180, 178, 206); } }
        public override Color OverflowButtonGradientEnd { get { return Color.FromArgb(112, 118, 126); } }
        public override Color ButtonSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color ButtonSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        /// <summary>
        /// Selected buttons repeat the colours used for selected menu items, with Middle equal to
        /// End.
        /// </summary>
        public override Color ButtonSelectedGradientMiddle { get { return Color.FromArgb(255, 232, 167); } }
    }
}
