/*
 * Declares the read-only colour table that one Office 2007 theme supplies, grouped by name prefix
 * into the element drawn. The groups cover the document-style background, scroll bars, tabs,
 * galleries, tab captions, arrows and text, separators, status strip, grips, menus, tool strips,
 * Classic variants, super tips, caption buttons, form captions, panel headers and modern buttons.
 * Only getters exist, so nothing can change a theme's colours through this interface. Each
 * implementing theme must supply every member. Many entries come in sets named Begin and End,
 * First and Second, or Up and Down.
 */
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The colour set of one Office 2007 theme (Office2007BlueColors, Office2007BlackColors,
    /// Office2007SilverColors), read by Office2007Painter and ToolStripOffice2007Renderer.
    /// </summary>
    public interface IOffice2007Colors
    {
        /// <summary>
        /// Background group: one base colour, a begin and end pair for the upper-left corner, and a
        /// line colour.
        /// </summary>
        Color Word2007BackgroundColor { get; }
        Color Word2007BackgroundLeftUpCornerColorBegin { get; }
        Color Word2007BackgroundLeftUpCornerColorEnd { get; }
        Color Word2007BackgroundLineColor { get; }
        /// <summary>
        /// Scroll bar track and its two border colours, two arrow colours, then a fill and border
        /// colour for each of the normal, hover and pressed button states.
        /// </summary>
        Color ScrollbarBackgroundColor { get; }
        Color ScrollbarBackgroundBorderColor { get; }
        Color ScrollbarBackgroundBorderInnerColor { get; }
        Color ScrollbarArrowColorFirst { get; }
        Color ScrollbarArrowColorSecond { get; }
        Color ScrollbarButtonNormalColor { get; }
        Color ScrollbarButtonNormalBorderColor { get; }
        Color ScrollbarButtonHoverColor { get; }
        Color ScrollbarButtonHoverBorderColor { get; }
        Color ScrollbarButtonPressedColor { get; }
        Color ScrollbarButtonPressedBorderColor { get; }
        /// <summary>
        /// The tab background has a single Up colour but a Begin and End pair for its lower part.
        /// </summary>
        Color TabBackgroundUpColorEnd { get; }
        Color TabBackgroundDownColorBegin { get; }
        Color TabBackgroundDownColorEnd { get; }
        /// <summary>
        /// Gallery colours: upper and lower fills of two colours each, an outer border, corner
        /// pixels and lines, and a main plus shadow colour for its arrow.
        /// </summary>
        Color GalleryColorUpFirst { get; }
        Color GalleryColorUpSecond { get; }
        Color GalleryColorDownFirst { get; }
        Color GalleryColorDownSecond { get; }
        Color GalleryColorBorderOut { get; }
        Color GalleryColorUpRightPixel { get; }
        Color GalleryColorUpLine { get; }
        Color GalleryColorDownLine { get; }
        Color GalleryColorRightUp { get; }
        Color GalleryColorLeftBottom { get; }
        Color GalleryColorArrowMain { get; }
        Color GalleryColorArrowShadow { get; }
        /// <summary>
        /// Tab caption colours for the hover and pressed states, each with two fill colours and an
        /// outer and an inner border.
        /// </summary>
        Color TabCaptionHoverColorFirst { get; }
        Color TabCaptionHoverColorSecond { get; }
        Color TabCaptionHoverColorBorderOut { get; }
        Color TabCaptionHoverColorBorderIn { get; }
        Color TabCaptionPressedColorFirst { get; }
        Color TabCaptionPressedColorSecond { get; }
        Color TabCaptionPressedColorBorderOut { get; }
        Color TabCaptionPressedColorBorderIn { get; }
        /// <summary>
        /// Shared arrow colours, including a disabled one. Text colours differ per host: disabled,
        /// menu strip, status strip and context menu.
        /// </summary>
        Color ArrowLight { get; }
        Color ArrowDark { get; }
        Color ArrowDisabled { get; }
        Color TextDisabled { get; }
        Color TextMenuStripItem { get; }
        Color TextStatusStripItem { get; }
        Color TextContextMenuItem { get; }
        /// <summary>
        /// Two separator pairs: a general dark and light pair, and a second pair for menus.
        /// </summary>
        Color SeparatorDark { get; }
        Color SeparatorLight { get; }
        Color SeparatorMenuLight { get; }
        Color SeparatorMenuDark { get; }
        Color StatusStripGradientBegin { get; }
        Color StatusStripGradientEnd { get; }
        Color StatusStripBorderDark { get; }
        Color StatusStripBorderLight { get; }
        /// <summary>
        /// Grip, context menu, check box, image margin and menu colours. The tool strip set is
        /// declared as Begin, End, then Middle.
        /// </summary>
        Color GripDark { get; }
        Color GripLight { get; }
        Color ContextMenuBack { get; }
        Color ContextCheckBoxBorder { get; }
        Color ContextCheckBoxTick { get; }
        Color ImageMargin { get; }
        Color MenuBorder { get; }
        Color CheckBackground { get; }
        Color MenuToolBackground { get; }
        Color ToolStripBegin { get; }
        Color ToolStripEnd { get; }
        Color ToolStripMiddle { get; }
        Color ToolColorBorder { get; }
        /// <summary>
        /// Classic-prefixed members repeat the arrow, text, menu separator and menu border entries,
        /// and add a begin and end menu pair.
        /// </summary>
        Color ClassicArrowLight { get; }
        Color ClassicArrowDark { get; }
        Color ClassicArrowDisabled { get; }
        Color ClassicTextDisabled { get; }
        Color ClassicTextMenuStripItem { get; }
        Color ClassicTextContextMenuItem { get; }
        Color ClassicTextStatusStripItem { get; }
        Color ClassicSeparatorMenuLight { get; }
        Color ClassicSeparatorMenuDark { get; }
        Color ClassicMenuBorder { get; }
        Color ClassicMenuBegin { get; }
        Color ClassicMenuEnd { get; }
        /// <summary>
        /// Super tip background gradient ends and its border.
        /// </summary>
        Color SuperTipBackgroundGradientStart { get; }
        Color SuperTipBackgroundGradientEnd { get; }
        Color SuperTipBorder { get; }
        /// <summary>
        /// Caption button colours for the hover and pressed states. Each state has four fill
        /// colours, an upper and a lower begin and end pair, plus an outer and an inner border.
        /// </summary>
        Color CaptionButtonHoverUpBegin { get; }
        Color CaptionButtonHoverUpEnd { get; }
        Color CaptionButtonHoverDownBegin { get; }
        Color CaptionButtonHoverDownEnd { get; }
        Color CaptionButtonHoverBorderOut { get; }
        Color CaptionButtonHoverBorderIn { get; }
        Color CaptionButtonPressedUpBegin { get; }
        Color CaptionButtonPressedUpEnd { get; }
        Color CaptionButtonPressedDownBegin { get; }
        Color CaptionButtonPressedDownEnd { get; }
        Color CaptionButtonPressedBorderOut { get; }
        Color CaptionButtonPressedBorderIn { get; }
        /// <summary>
        /// Active form caption: four gradient colours in the same upper and lower layout, two form
        /// border colours and the title text colour.
        /// </summary>
        Color CaptionActiveGradientUpBegin { get; }
        Color CaptionActiveGradientUpEnd { get; }
        Color CaptionActiveGradientDownBegin { get; }
        Color CaptionActiveGradientDownEnd { get; }
        Color FormActiveBorderIn { get; }
        Color FormActiveBorderOut { get; }
        Color FormCaptionActiveFontColor { get; }
        /// <summary>
        /// The same shape as the active set, used for a form that is not active.
        /// </summary>
        Color CaptionDeActiveGradientUpBegin { get; }
        Color CaptionDeActiveGradientUpEnd { get; }
        Color CaptionDeActiveGradientDownBegin { get; }
        Color CaptionDeActiveGradientDownEnd { get; }
        Color FormDeActiveBorderIn { get; }
        Color FormDeActiveBorderOut { get; }
        Color FormCaptionDeActiveFontColor { get; }
        /// <summary>
        /// Panel header and ribbon panel header gradient ends, plus a ribbon panel border.
        /// </summary>
        Color PanelHeaderGradientBegin { get; }
        Color PanelHeaderGradientEnd { get; }
        Color RibbonPanelHeaderGradientBegin { get; }
        Color RibbonPanelHeaderGradientEnd { get; }
        Color RibbonPanelBorderColor { get; }
        /// <summary>
        /// Modern button fill in four colours, upper and lower begin and end, with no border
        /// entries.
        /// </summary>
        Color ModernButtonUpBegin { get; }
        Color ModernButtonUpEnd { get; }
        Color ModernButtonDownBegin { get; }
        Color ModernButtonDownEnd { get; }
    }
}
