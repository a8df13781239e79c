/*
 * Supplies the fixed palette of a blue Office 2007 colour scheme through the IOffice2007Colors
 * interface, so drawing code written against that interface can be handed this class or any other
 * implementation. The class has no fields and no setters. Every getter builds its value from
 * constants at call time, so all instances are interchangeable and the getters can be read in any
 * order. Most values come from the three-argument Color.FromArgb, which gives a fully opaque
 * colour with red, green and blue in that order. A few use named colours such as Color.White or
 * Color.Black, and one returns Color.Empty.
 */
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Returns the all the colors related to the Office 2007 Blue Color Stype
    /// </summary>
    public class Office2007BlueColors : Draterio.Windows.Forms.v1.Common.IOffice2007Colors
    {
        #region IOffice2007Colors Members

        /// <summary>
        /// The Word 2007 background group comes first. Its left-up corner pair runs from (177, 203,
        /// 235) to the lighter (196, 216, 242), with red, green and blue rising by 19, 13 and 7.
        /// </summary>
        public System.Drawing.Color Word2007BackgroundColor
        {
            get { return Color.FromArgb(87, 126, 177); }
        }

        public System.Drawing.Color Word2007BackgroundLeftUpCornerColorBegin
        {
            get { return Color.FromArgb(177, 203, 235); }
        }

        public System.Drawing.Color Word2007BackgroundLeftUpCornerColorEnd
        {
            get { return Color.FromArgb(196, 216, 242); }
        }

        public System.Drawing.Color Word2007BackgroundLineColor
        {
            get { return Color.FromArgb(160, 190, 228); }
        }

        /// <summary>
        /// Scrollbar colours follow. For each button state the border is darker than its fill:
        /// normal (182, 196, 216) over (87, 104, 144), hover (170, 190, 200) over (90, 105, 146),
        /// pressed (90, 150, 215) over (23, 73, 138). The background border (178, 208, 246), by
        /// contrast, is lighter than the background (115, 149, 192).
        /// </summary>
        public System.Drawing.Color ScrollbarBackgroundColor
        {
            get { return Color.FromArgb(115, 149, 192); }
        }

        public System.Drawing.Color ScrollbarBackgroundBorderColor
        {
            get { return Color.FromArgb(178, 208, 246); }
        }

        public System.Drawing.Color ScrollbarBackgroundBorderInnerColor
        {
            // Color.Empty is not an ordinary colour. Its IsEmpty is true, and it does not compare
            // equal to Color.Transparent or to FromArgb(0, 0, 0, 0) even though all its channels
            // are zero, so code checking for this value should test IsEmpty.
            get { return Color.Empty; }
        }

        public System.Drawing.Color ScrollbarArrowColorFirst
        {
            // ScrollbarArrowColorFirst and ScrollbarArrowColorSecond return the same (66, 75, 99),
            // so any code that pairs them gets a uniform result until one of the two is edited.
            get { return Color.FromArgb(66, 75, 99); }
        }

        public System.Drawing.Color ScrollbarArrowColorSecond
        {
            get { return Color.FromArgb(66, 75, 99); }
        }

        public System.Drawing.Color ScrollbarButtonNormalColor
        {
            get { return Color.FromArgb(182, 196, 216); }
        }

        public System.Drawing.Color ScrollbarButtonNormalBorderColor
        {
            get { return Color.FromArgb(87, 104, 144); }
        }

        public System.Drawing.Color ScrollbarButtonHoverColor
        {
            get { return Color.FromArgb(170, 190, 200); }
        }

        public System.Drawing.Color ScrollbarButtonHoverBorderColor
        {
            get { return Color.FromArgb(90, 105, 146); }
        }

        public System.Drawing.Color ScrollbarButtonPressedColor
        {
            get { return Color.FromArgb(90, 150, 215); }
        }

        public System.Drawing.Color ScrollbarButtonPressedBorderColor
        {
            get { return Color.FromArgb(23, 73, 138); }
        }

        /// <summary>
        /// The tab background has a single UpColorEnd value plus a Down Begin/End pair. The Down
        /// pair runs from (201, 217, 237) to the lighter (231, 242, 255).
        /// </summary>
        public System.Drawing.Color TabBackgroundUpColorEnd
        {
            get { return Color.FromArgb(207, 221, 239); }
        }

        public System.Drawing.Color TabBackgroundDownColorBegin
        {
            get { return Color.FromArgb(201, 217, 237); }
        }

        public System.Drawing.Color TabBackgroundDownColorEnd
        {
            get { return Color.FromArgb(231, 242, 255); }
        }

        /// <summary>
        /// The Gallery Up pair differs by at most 3 per channel, (222, 235, 254) against (219, 234,
        /// 254). The Down pair differs by up to 14: (193, 213, 241) against (207, 224, 247).
        /// </summary>
        public System.Drawing.Color GalleryColorUpFirst
        {
            get { return Color.FromArgb(222, 235, 254); }
        }

        public System.Drawing.Color GalleryColorUpSecond
        {
            get { return Color.FromArgb(219, 234, 254); }
        }

        public System.Drawing.Color GalleryColorDownFirst
        {
            get { return Color.FromArgb(193, 213, 241); }
        }

        public System.Drawing.Color GalleryColorDownSecond
        {
            get { return Color.FromArgb(207, 224, 247); }
        }

        public System.Drawing.Color GalleryColorBorderOut
        {
            get { return Color.FromArgb(185, 208, 237); }
        }

        public System.Drawing.Color GalleryColorUpRightPixel
        {
            get { return Color.FromArgb(174, 197, 225); }
        }

        public System.Drawing.Color GalleryColorUpLine
        {
            get { return Color.FromArgb(213, 227, 241); }
        }

        public System.Drawing.Color GalleryColorDownLine
        {
            get { return Color.FromArgb(227, 237, 251); }
        }

        public System.Drawing.Color GalleryColorRightUp
        {
            get { return Color.FromArgb(209, 225, 241); }
        }

        public System.Drawing.Color GalleryColorLeftBottom
        {
            get { return Color.FromArgb(223, 235, 249); }
        }

        public System.Drawing.Color GalleryColorArrowMain
        {
            get { return Color.FromArgb(103, 140, 189); }
        }

        public System.Drawing.Color GalleryColorArrowShadow
        {
            get { return Color.FromArgb(244, 242, 249); }
        }

        public System.Drawing.Color TabCaptionHoverColorFirst
        {
            get { return Color.FromArgb(196, 221, 254); }
        }

        public System.Drawing.Color TabCaptionHoverColorSecond
        {
            // Unlike its First partner (196, 221, 254), this value has more red than blue, so the
            // hover caption pair spans two hues rather than two shades of blue.
            get { return Color.FromArgb(225, 210, 165); }
        }

        public System.Drawing.Color TabCaptionHoverColorBorderOut
        {
            get { return Color.FromArgb(152, 186, 230); }
        }

        public System.Drawing.Color TabCaptionHoverColorBorderIn
        {
            get { return Color.FromArgb(237, 244, 253); }
        }

        public System.Drawing.Color TabCaptionPressedColorFirst
        {
            get { return Color.FromArgb(242, 248, 255); }
        }

        public System.Drawing.Color TabCaptionPressedColorSecond
        {
            get { return Color.FromArgb(220, 230, 245); }
        }

        public System.Drawing.Color TabCaptionPressedColorBorderOut
        {
            get { return Color.FromArgb(143, 179, 227); }
        }

        public System.Drawing.Color TabCaptionPressedColorBorderIn
        {
            get { return Color.FromArgb(192, 250, 255); }
        }

        public System.Drawing.Color ArrowLight
        {
            get { return Color.FromArgb(106, 126, 197); }
        }

        public System.Drawing.Color ArrowDark
        {
            get { return Color.FromArgb(64, 70, 90); }
        }

        public System.Drawing.Color ArrowDisabled
        {
            get { return Color.FromArgb(167, 167, 167); }
        }

        /// <summary>
        /// TextDisabled, ArrowDisabled, ClassicArrowDisabled and ClassicTextDisabled all return the
        /// grey (167, 167, 167). A change meant for all disabled drawing has to be repeated in each
        /// of these four getters.
        /// </summary>
        public System.Drawing.Color TextDisabled
        {
            get { return Color.FromArgb(167, 167, 167); }
        }

        public System.Drawing.Color TextMenuStripItem
        {
            // Menu strip, status strip and context menu text all use (21, 66, 139), as does
            // ClassicTextStatusStripItem. The other Classic text getters return Color.Black
            // instead.
            get { return Color.FromArgb(21, 66, 139); }
        }

        public System.Drawing.Color TextStatusStripItem
        {
            get { return Color.FromArgb(21, 66, 139); }
        }

        public System.Drawing.Color TextContextMenuItem
        {
            get { return Color.FromArgb(21, 66, 139); }
        }

        public System.Drawing.Color SeparatorDark
        {
            get { return Color.FromArgb(154, 198, 255); }
        }

        public System.Drawing.Color SeparatorLight
        {
            // SeparatorLight uses FromArgb(255, 255, 255) while StatusStripBorderLight returns
            // Color.White. Both give the same ToArgb() value, but System.Drawing.Color equality
            // also compares known-colour identity, so the two are not == equal.
            get { return Color.FromArgb(255, 255, 255); }
        }

        public System.Drawing.Color SeparatorMenuLight
        {
            get { return Color.FromArgb(245, 245, 245); }
        }

        public System.Drawing.Color SeparatorMenuDark
        {
            get { return Color.FromArgb(197, 197, 197); }
        }

        public System.Drawing.Color StatusStripGradientBegin
        {
            // The status strip gradient runs from light to darker, (215, 229, 247) to (172, 201,
            // 238), a drop of 43, 28 and 9 on red, green and blue.
            get { return Color.FromArgb(215, 229, 247); }
        }

        public System.Drawing.Color StatusStripGradientEnd
        {
            get { return Color.FromArgb(172, 201, 238); }
        }

        public System.Drawing.Color StatusStripBorderDark
        {
            get { return Color.FromArgb(86, 125, 176); }
        }

        public System.Drawing.Color StatusStripBorderLight
        {
            get { return Color.White; }
        }

        public System.Drawing.Color GripDark
        {
            get { return Color.FromArgb(114, 152, 204); }
        }

        public System.Drawing.Color GripLight
        {
            get { return Color.FromArgb(248, 248, 248); }
        }

        public System.Drawing.Color ContextMenuBack
        {
            get { return Color.FromArgb(250, 250, 250); }
        }

        public System.Drawing.Color ContextCheckBoxBorder
        {
            get { return Color.FromArgb(242, 149, 54); }
        }

        public System.Drawing.Color ContextCheckBoxTick
        {
            get { return Color.FromArgb(66, 75, 138); }
        }

        public System.Drawing.Color ImageMargin
        {
            get { return Color.FromArgb(233, 238, 238); }
        }

        public System.Drawing.Color MenuBorder
        {
            get { return Color.FromArgb(134, 134, 134); }
        }

        public System.Drawing.Color CheckBackground
        {
            get { return Color.FromArgb(255, 227, 149); }
        }

        public System.Drawing.Color MenuToolBackground
        {
            get { return Color.FromArgb(191, 219, 255); }
        }

        public System.Drawing.Color ToolStripBegin
        {
            // ToolStripBegin repeats PanelHeaderGradientBegin (227, 239, 255), and ToolStripEnd
            // repeats TabCaptionHoverColorBorderOut (152, 186, 230). The getters do not refer to
            // each other, so editing one leaves its twin unchanged.
            get { return Color.FromArgb(227, 239, 255); }
        }

        public System.Drawing.Color ToolStripEnd
        {
            get { return Color.FromArgb(152, 186, 230); }
        }

        public System.Drawing.Color ToolStripMiddle
        {
            get { return Color.FromArgb(222, 236, 255); }
        }

        public System.Drawing.Color ToolColorBorder
        {
            get { return Color.FromArgb(111, 157, 217); }
        }

        /// <summary>
        /// The Classic getters give a plainer second set. Arrows and most menu text are
        /// Color.Black, while the menu border and menu gradient stay in the blue range.
        /// </summary>
        public System.Drawing.Color ClassicArrowLight
        {
            get { return Color.Black; }
        }

        public System.Drawing.Color ClassicArrowDark
        {
            get { return Color.Black; }
        }

        public System.Drawing.Color ClassicArrowDisabled
        {
            get { return Color.FromArgb(167, 167, 167); }
        }

        public System.Drawing.Color ClassicTextDisabled
        {
            get { return Color.FromArgb(167, 167, 167); }
        }

        public System.Drawing.Color ClassicTextMenuStripItem
        {
            get { return Color.Black; }
        }

        public System.Drawing.Color ClassicTextContextMenuItem
        {
            get { return Color.Black; }
        }

        public System.Drawing.Color ClassicTextStatusStripItem
        {
            get { return Color.FromArgb(21, 66, 139); }
        }

        public System.Drawing.Color ClassicSeparatorMenuLight
        {
            get { return Color.FromArgb(154, 198, 255); }
        }

        public System.Drawing.Color ClassicSeparatorMenuDark
        {
            get { return Color.FromArgb(246, 246, 246); }
        }

        public System.Drawing.Color ClassicMenuBorder
        {
            get { return Color.FromArgb(101, 147, 207); }
        }

        public System.Drawing.Color ClassicMenuBegin
        {
            get { return Color.FromArgb(227, 239, 254); }
        }

        public System.Drawing.Color ClassicMenuEnd
        {
            get { return Color.FromArgb(153, 191, 240); }
        }

        /// <summary>
        /// The SuperTip gradient starts at Color.White and ends at (201, 217, 239). Its border is
        /// the neutral grey (118, 118, 118), equal on all three channels.
        /// </summary>
        public System.Drawing.Color SuperTipBackgroundGradientStart
        {
            get { return System.Drawing.Color.White; }
        }

        public System.Drawing.Color SuperTipBackgroundGradientEnd
        {
            get { return System.Drawing.Color.FromArgb(201, 217, 239); }
        }

        public System.Drawing.Color SuperTipBorder
        {
            get { return System.Drawing.Color.FromArgb(118, 118, 118); }
        }

        public System.Drawing.Color CaptionButtonHoverUpBegin
        {
            // The hover Up pair differs only in red, by 2: (245, 249, 255) against (247, 249,
            // 255). That half is therefore almost a flat fill.
            get { return Color.FromArgb(245, 249, 255); }
        }

        public System.Drawing.Color CaptionButtonHoverUpEnd
        {
            get { return Color.FromArgb(247, 249, 255); }
        }

        public System.Drawing.Color CaptionButtonHoverDownBegin
        {
            get { return Color.FromArgb(248, 250, 255); }
        }

        public System.Drawing.Color CaptionButtonHoverDownEnd
        {
            get { return Color.FromArgb(209, 226, 251); }
        }

        public System.Drawing.Color CaptionButtonHoverBorderOut
        {
            get { return Color.FromArgb(162, 195, 241); }
        }

        public System.Drawing.Color CaptionButtonHoverBorderIn
        {
            get { return Color.White; }
        }

        public System.Drawing.Color CaptionButtonPressedUpBegin
        {
            get { return Color.FromArgb(201, 221, 245); }
        }

        public System.Drawing.Color CaptionButtonPressedUpEnd
        {
            get { return Color.FromArgb(173, 203, 240); }
        }

        public System.Drawing.Color CaptionButtonPressedDownBegin
        {
            // The pressed Down gradient starts darker (132, 178, 233) than it ends (182, 222,
            // 249). This is the reverse of the hover Down pair, which goes from (248, 250, 255)
            // down to (209, 226, 251).
            get { return Color.FromArgb(132, 178, 233); }
        }

        public System.Drawing.Color CaptionButtonPressedDownEnd
        {
            get { return Color.FromArgb(182, 222, 249); }
        }

        public System.Drawing.Color CaptionButtonPressedBorderOut
        {
            get { return Color.FromArgb(162, 191, 227); }
        }

        public System.Drawing.Color CaptionButtonPressedBorderIn
        {
            get { return Color.FromArgb(183, 210, 242); }
        }

        /// <summary>
        /// The caption gradients come as an active set and a DeActive set with the same four slots.
        /// The DeActive values sit closer to grey: its UpBegin (227, 231, 236) spans 9 across its
        /// channels, against 18 for the active UpBegin (228, 235, 246).
        /// </summary>
        public System.Drawing.Color CaptionActiveGradientUpBegin
        {
            get { return Color.FromArgb(228, 235, 246); }
        }

        public System.Drawing.Color CaptionActiveGradientUpEnd
        {
            get { return Color.FromArgb(217, 231, 249); }
        }

        public System.Drawing.Color CaptionActiveGradientDownBegin
        {
            get { return Color.FromArgb(202, 222, 247); }
        }

        public System.Drawing.Color CaptionActiveGradientDownEnd
        {
            get { return Color.FromArgb(219, 244, 254); }
        }

        public System.Drawing.Color FormActiveBorderIn
        {
            get { return Color.FromArgb(176, 207, 247); }
        }

        /// <summary>
        /// The active outer form border (59, 90, 130) is much darker than the DeActive outer border
        /// (151, 165, 183). In both sets the inner border is the lighter of the pair.
        /// </summary>
        public System.Drawing.Color FormActiveBorderOut
        {
            get { return Color.FromArgb(59, 90, 130); }
        }

        public System.Drawing.Color FormCaptionActiveFontColor
        {
            get { return Color.FromArgb(62, 106, 184); }
        }

        public System.Drawing.Color CaptionDeActiveGradientUpBegin
        {
            get { return Color.FromArgb(227, 231, 236); }
        }

        public System.Drawing.Color CaptionDeActiveGradientUpEnd
        {
            get { return Color.FromArgb(222, 229, 237); }
        }

        public System.Drawing.Color CaptionDeActiveGradientDownBegin
        {
            get { return Color.FromArgb(216, 225, 236); }
        }

        public System.Drawing.Color CaptionDeActiveGradientDownEnd
        {
            get { return Color.FromArgb(223, 225, 239); }
        }

        public System.Drawing.Color FormDeActiveBorderIn
        {
            get { return Color.FromArgb(204, 214, 226); }
        }

        public System.Drawing.Color FormDeActiveBorderOut
        {
            get { return Color.FromArgb(151, 165, 183); }
        }

        public System.Drawing.Color FormCaptionDeActiveFontColor
        {
            get { return Color.FromArgb(182, 160, 174); }
        }

        public System.Drawing.Color PanelHeaderGradientBegin
        {
            get { return Color.FromArgb(227, 239, 255); }
        }

        public System.Drawing.Color PanelHeaderGradientEnd
        {
            get { return Color.FromArgb(175, 210, 255); }
        }

        public System.Drawing.Color RibbonPanelHeaderGradientBegin
        {
            get { return Color.FromArgb(194, 216, 241); }
        }

        public System.Drawing.Color RibbonPanelHeaderGradientEnd
        {
            get { return Color.FromArgb(192, 216, 239); }
        }

        public System.Drawing.Color RibbonPanelBorderColor
        {
            get { return Color.FromArgb(158, 191, 219); }
        }

        /// <summary>
        /// ModernButtonUpBegin and ModernButtonUpEnd differ by one on red only (232 against 233),
        /// so that pair is nearly flat. The Down pair spreads from (210, 225, 244) to (235, 243,
        /// 253).
        /// </summary>
        public System.Drawing.Color ModernButtonUpBegin
        {
            get { return Color.FromArgb(232, 241, 252); }
        }

        public System.Drawing.Color ModernButtonUpEnd
        {
            get { return Color.FromArgb(233, 241, 252); }
        }

        public System.Drawing.Color ModernButtonDownBegin
        {
            get { return Color.FromArgb(210, 225, 244); }
        }

        public System.Drawing.Color ModernButtonDownEnd
        {
            get { return Color.FromArgb(235, 243, 253); }
        }


        #endregion
    }
}
