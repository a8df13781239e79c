/*
 * Supplies four ProfessionalColorTable subclasses, each overriding the same nineteen ToolStrip
 * colours. A ToolStripProfessionalRenderer constructed with one of them paints menus, tool bars,
 * grips, separators and overflow buttons with these values. The tables share many values, so a
 * change meant for one theme often has to be repeated in the others. Each getter builds its Color
 * anew on every call; Color is a struct, so nothing is shared or cached.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// ToolStrip colours of the Office 2007 Blue theme, classic (deeper orange pressed buttons); every other colour is ProfessionalColorTable's.
    /// </summary>
    public class Office2007ClassicBlueColorTable : ProfessionalColorTable
    {
        public override Color ButtonSelectedHighlightBorder { get { return Color.FromArgb(154, 198, 255); } }
        public override Color MenuItemPressedGradientBegin { get { return Color.FromArgb(227, 239, 255); } }
        public override Color MenuItemPressedGradientEnd { get { return Color.FromArgb(153, 191, 240); } }
        /// <summary>
        /// The four ButtonPressed values are the same in the Classic Silver table, so the two
        /// classic tables draw pressed buttons alike.
        /// </summary>
        public override Color ButtonPressedBorder { get { return Color.FromArgb(255, 189, 105); } }
        public override Color ButtonPressedGradientBegin { get { return Color.FromArgb(252, 151, 61); } }
        /// <summary>
        /// Middle and End are the same colour, so the pressed gradient changes only between Begin
        /// and Middle. The same holds for the selected gradient below.
        /// </summary>
        public override Color ButtonPressedGradientMiddle { get { return Color.FromArgb(255, 171, 63); } }
        public override Color ButtonPressedGradientEnd { get { return Color.FromArgb(255, 171, 63); } }
        /// <summary>
        /// The MenuItemSelected and ButtonSelected values are identical in all four tables, so
        /// hovering looks the same in every theme.
        /// </summary>
        public override Color MenuItemSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color MenuItemSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        public override Color GripDark { get { return Color.FromArgb(111, 157, 217); } }
        public override Color GripLight { get { return Color.FromArgb(255, 255, 255); } }
        public override Color SeparatorDark { get { return Color.FromArgb(154, 198, 255); } }
        public override Color SeparatorLight { get { return Color.FromArgb(255, 255, 255); } }
        /// <summary>
        /// Begin and Middle are equal here and in every other table, so the overflow button's
        /// gradient only moves toward End.
        /// </summary>
        public override Color OverflowButtonGradientBegin { get { return Color.FromArgb(127, 177, 250); } }
        public override Color OverflowButtonGradientMiddle { get { return Color.FromArgb(127, 177, 250); } }
        public override Color OverflowButtonGradientEnd { get { return Color.FromArgb(0, 53, 145); } }
        public override Color ButtonSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color ButtonSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        public override Color ButtonSelectedGradientMiddle { get { return Color.FromArgb(255, 232, 167); } }
    }

    /// <summary>
    /// ToolStrip colours of the Office 2007 Blue theme, modern (lighter orange pressed buttons); every other colour is ProfessionalColorTable's.
    /// </summary>
    public class Office2007ModernBlueColorTable : ProfessionalColorTable
    {
        /// <summary>
        /// Differs from the classic blue table only in the ButtonPressed and OverflowButton values.
        /// Every other colour matches.
        /// </summary>
        public override Color ButtonSelectedHighlightBorder { get { return Color.FromArgb(154, 198, 255); } }
        public override Color MenuItemPressedGradientBegin { get { return Color.FromArgb(227, 239, 255); } }
        public override Color MenuItemPressedGradientEnd { get { return Color.FromArgb(153, 191, 240); } }
        /// <summary>
        /// These four pressed values are shared with the Modern Black table.
        /// </summary>
        public override Color ButtonPressedBorder { get { return Color.FromArgb(185, 208, 237); } }
        public override Color ButtonPressedGradientBegin { get { return Color.FromArgb(244, 185, 127); } }
        public override Color ButtonPressedGradientMiddle { get { return Color.FromArgb(255, 196, 68); } }
        public override Color ButtonPressedGradientEnd { get { return Color.FromArgb(255, 196, 68); } }
        public override Color MenuItemSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color MenuItemSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        public override Color GripDark { get { return Color.FromArgb(111, 157, 217); } }
        public override Color GripLight { get { return Color.FromArgb(255, 255, 255); } }
        public override Color SeparatorDark { get { return Color.FromArgb(154, 198, 255); } }
        public override Color SeparatorLight { get { return Color.FromArgb(255, 255, 255); } }
        public override Color OverflowButtonGradientBegin { get { return Color.FromArgb(167, 204, 251); } }
        public override Color OverflowButtonGradientMiddle { get { return Color.FromArgb(167, 204, 251); } }
        public override Color OverflowButtonGradientEnd { get { return Color.FromArgb(101, 147, 207); } }
        public override Color ButtonSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color ButtonSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        public override Color ButtonSelectedGradientMiddle { get { return Color.FromArgb(255, 232, 167); } }
    }

    /// <summary>
    /// ToolStrip colours of the Office 2007 Black theme, modern; every other colour is ProfessionalColorTable's.
    /// </summary>
    public class Office2007ModernBlackColorTable : ProfessionalColorTable
    {
        /// <summary>
        /// Black keeps the pressed and selected colours of the modern blue table and changes the
        /// highlight border, menu pressed, grip, separator and overflow colours.
        /// </summary>
        public override Color ButtonSelectedHighlightBorder { get { return Color.FromArgb(145, 153, 164); } }
        public override Color MenuItemPressedGradientBegin { get { return Color.FromArgb(210, 213, 218); } }
        public override Color MenuItemPressedGradientEnd { get { return Color.FromArgb(145, 153, 163); } }
        public override Color ButtonPressedBorder { get { return Color.FromArgb(185, 208, 237); } }
        public override Color ButtonPressedGradientBegin { get { return Color.FromArgb(244, 185, 127); } }
        public override Color ButtonPressedGradientMiddle { get { return Color.FromArgb(255, 196, 68); } }
        public override Color ButtonPressedGradientEnd { get { return Color.FromArgb(255, 196, 68); } }
        public override Color MenuItemSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color MenuItemSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        /// <summary>
        /// GripDark, SeparatorDark and ButtonSelectedHighlightBorder are one value in this table,
        /// and GripLight equals SeparatorLight.
        /// </summary>
        public override Color GripDark { get { return Color.FromArgb(145, 153, 164); } }
        public override Color GripLight { get { return Color.FromArgb(221, 224, 227); } }
        public override Color SeparatorDark { get { return Color.FromArgb(145, 153, 164); } }
        public override Color SeparatorLight { get { return Color.FromArgb(221, 224, 227); } }
        public override Color OverflowButtonGradientBegin { get { return Color.FromArgb(81, 88, 98); } }
        public override Color OverflowButtonGradientMiddle { get { return Color.FromArgb(81, 88, 98); } }
        public override Color OverflowButtonGradientEnd { get { return Color.FromArgb(58, 58, 58); } }
        public override Color ButtonSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color ButtonSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        public override Color ButtonSelectedGradientMiddle { get { return Color.FromArgb(255, 232, 167); } }
    }

    /// <summary>
    /// ToolStrip colours of the Office 2007 Silver theme, classic; every other colour is ProfessionalColorTable's.
    /// </summary>
    public class Office2007ClassicSilverColorTable : ProfessionalColorTable
    {
        /// <summary>
        /// Uses its own highlight border, menu pressed, grip, separator and overflow colours, with
        /// pressed buttons taken from the classic blue table.
        /// </summary>
        public override Color ButtonSelectedHighlightBorder { get { return Color.FromArgb(124, 124, 148); } }
        public override Color MenuItemPressedGradientBegin { get { return Color.FromArgb(232, 233, 241); } }
        public override Color MenuItemPressedGradientEnd { get { return Color.FromArgb(186, 185, 205); } }
        public override Color ButtonPressedBorder { get { return Color.FromArgb(255, 189, 105); } }
        public override Color ButtonPressedGradientBegin { get { return Color.FromArgb(252, 151, 61); } }
        public override Color ButtonPressedGradientMiddle { get { return Color.FromArgb(255, 171, 63); } }
        public override Color ButtonPressedGradientEnd { get { return Color.FromArgb(255, 171, 63); } }
        public override Color MenuItemSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color MenuItemSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        /// <summary>
        /// GripDark is the same value as OverflowButtonGradientEnd in this table.
        /// </summary>
        public override Color GripDark { get { return Color.FromArgb(112, 118, 126); } }
        public override Color GripLight { get { return Color.FromArgb(248, 248, 248); } }
        public override Color SeparatorDark { get { return Color.FromArgb(110, 109, 143); } }
        public override Color SeparatorLight { get { return Color.FromArgb(255, 255, 255); } }
        public override Color OverflowButtonGradientBegin { get { return Color.FromArgb(180, 178, 206); } }
        public override Color OverflowButtonGradientMiddle { get { return Color.FromArgb(180, 178, 206); } }
        public override Color OverflowButtonGradientEnd { get { return Color.FromArgb(112, 118, 126); } }
        public override Color ButtonSelectedGradientBegin { get { return Color.FromArgb(255, 253, 235); } }
        public override Color ButtonSelectedGradientEnd { get { return Color.FromArgb(255, 232, 167); } }
        public override Color ButtonSelectedGradientMiddle { get { return Color.FromArgb(255, 232, 167); } }
    }
}
