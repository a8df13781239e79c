/*
 * Turns the blue Office 2007 palette into other colour themes without a second table. Every
 * IOffice2007Colors property reads the colour of the same name from one private
 * Office2007BlueColors and sends it through Map. Map leaves colours whose red is at least their
 * blue untouched and reduces the rest to one luma value. The subclass's Grey turns that value into
 * the theme's shade with the original alpha. A derived theme therefore overrides only Grey, using
 * Clamp to keep each channel in range; nothing is cached, so each property get maps the blue
 * colour again.
 */
using System;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// An Office 2007 theme made from the blue theme: the blue tones become the theme's greys and
    /// the warm highlight colours (hover, pressed, selected) stay as they are, as in Office 2007.
    /// </summary>
    public abstract class Office2007ThemeColors : IOffice2007Colors
    {
        /// <summary>
        /// Each theme object owns its own blue palette, which is only read here and is the sole
        /// source of every colour this class returns.
        /// </summary>
        private readonly Office2007BlueColors Blue = new Office2007BlueColors();

        /// <summary>
        /// The theme's colour for a blue-theme colour of the given brightness (0..255).
        /// </summary>
        protected abstract Color Grey(int brightness, int alpha);

        /// <summary>
        /// Decides for each colour whether to keep it or grey it. Example: (255, 232, 167) has blue
        /// below red and is returned as is. (158, 190, 245) gets brightness (158*299 + 190*587 +
        /// 245*114) / 1000 = 186702 / 1000 = 186, and Grey(186, alpha) supplies the replacement.
        /// </summary>
        private Color Map(Color c)
        {
            // Red at least equal to blue covers warm colours and neutral ones such as white, black
            // or any grey where red equals blue, so those pass through unchanged in every theme.
            if (c.B <= c.R)
                return c;
            // Integer luma with weights 299, 587 and 114, which add to 1000. The result for 0..255
            // channels therefore also lies in 0..255, rounded down. Two different blue colours
            // with the same luma become the same grey.
            return Grey((c.R * 299 + c.G * 587 + c.B * 114) / 1000, c.A);
        }

        /// <summary>
        /// Color.FromArgb throws for any channel outside 0..255. The Grey overrides add or subtract
        /// small offsets from a value that can already sit at 0 or 255, so every channel passes
        /// through here first.
        /// </summary>
        protected static int Clamp(int value)
        {
            return Math.Max(0, Math.Min(255, value));
        }

        /// <summary>
        /// Every property below follows one pattern: read the blue theme's colour of the same name
        /// and map it. A member added to IOffice2007Colors must be implemented here in the same
        /// form, and whether a colour is kept or greyed is decided only by Map, never per property.
        /// </summary>
        public Color Word2007BackgroundColor { get { return Map(Blue.Word2007BackgroundColor); } }
        public Color Word2007BackgroundLeftUpCornerColorBegin { get { return Map(Blue.Word2007BackgroundLeftUpCornerColorBegin); } }
        public Color Word2007BackgroundLeftUpCornerColorEnd { get { return Map(Blue.Word2007BackgroundLeftUpCornerColorEnd); } }
        public Color Word2007BackgroundLineColor { get { return Map(Blue.Word2007BackgroundLineColor); } }
        public Color ScrollbarBackgroundColor { get { return Map(Blue.ScrollbarBackgroundColor); } }
        public Color ScrollbarBackgroundBorderColor { get { return Map(Blue.ScrollbarBackgroundBorderColor); } }
        public Color ScrollbarBackgroundBorderInnerColor { get { return Map(Blue.ScrollbarBackgroundBorderInnerColor); } }
        public Color ScrollbarArrowColorFirst { get { return Map(Blue.ScrollbarArrowColorFirst); } }
        public Color ScrollbarArrowColorSecond { get { return Map(Blue.ScrollbarArrowColorSecond); } }
        public Color ScrollbarButtonNormalColor { get { return Map(Blue.ScrollbarButtonNormalColor); } }
        public Color ScrollbarButtonNormalBorderColor { get { return Map(Blue.ScrollbarButtonNormalBorderColor); } }
        /// <summary>
        /// Hover and pressed colours also go through Map. A warm blue-theme highlight therefore
        /// stays identical in every theme, while a bluish one turns grey like the rest.
        /// </summary>
        public Color ScrollbarButtonHoverColor { get { return Map(Blue.ScrollbarButtonHoverColor); } }
        public Color ScrollbarButtonHoverBorderColor { get { return Map(Blue.ScrollbarButtonHoverBorderColor); } }
        public Color ScrollbarButtonPressedColor { get { return Map(Blue.ScrollbarButtonPressedColor); } }
        public Color ScrollbarButtonPressedBorderColor { get { return Map(Blue.ScrollbarButtonPressedBorderColor); } }
        public Color TabBackgroundUpColorEnd { get { return Map(Blue.TabBackgroundUpColorEnd); } }
        public Color TabBackgroundDownColorBegin { get { return Map(Blue.TabBackgroundDownColorBegin); } }
        public Color TabBackgroundDownColorEnd { get { return Map(Blue.TabBackgroundDownColorEnd); } }
        public Color GalleryColorUpFirst { get { return Map(Blue.GalleryColorUpFirst); } }
        public Color GalleryColorUpSecond { get { return Map(Blue.GalleryColorUpSecond); } }
        public Color GalleryColorDownFirst { get { return Map(Blue.GalleryColorDownFirst); } }
        public Color GalleryColorDownSecond { get { return Map(Blue.GalleryColorDownSecond); } }
        public Color GalleryColorBorderOut { get { return Map(Blue.GalleryColorBorderOut); } }
        public Color GalleryColorUpRightPixel { get { return Map(Blue.GalleryColorUpRightPixel); } }
        public Color GalleryColorUpLine { get { return Map(Blue.GalleryColorUpLine); } }
        public Color GalleryColorDownLine { get { return Map(Blue.GalleryColorDownLine); } }
        public Color GalleryColorRightUp { get { return Map(Blue.GalleryColorRightUp); } }
        public Color GalleryColorLeftBottom { get { return Map(Blue.GalleryColorLeftBottom); } }
        public Color GalleryColorArrowMain { get { return Map(Blue.GalleryColorArrowMain); } }
        public Color GalleryColorArrowShadow { get { return Map(Blue.GalleryColorArrowShadow); } }
        /// <summary>
        /// If a Begin/End pair mixes a warm and a bluish colour, only the bluish end is greyed, so
        /// that gradient runs from an original colour to a grey.
        /// </summary>
        public Color TabCaptionHoverColorFirst { get { return Map(Blue.TabCaptionHoverColorFirst); } }
        public Color TabCaptionHoverColorSecond { get { return Map(Blue.TabCaptionHoverColorSecond); } }
        public Color TabCaptionHoverColorBorderOut { get { return Map(Blue.TabCaptionHoverColorBorderOut); } }
        public Color TabCaptionHoverColorBorderIn { get { return Map(Blue.TabCaptionHoverColorBorderIn); } }
        public Color TabCaptionPressedColorFirst { get { return Map(Blue.TabCaptionPressedColorFirst); } }
        public Color TabCaptionPressedColorSecond { get { return Map(Blue.TabCaptionPressedColorSecond); } }
        public Color TabCaptionPressedColorBorderOut { get { return Map(Blue.TabCaptionPressedColorBorderOut); } }
        public Color TabCaptionPressedColorBorderIn { get { return Map(Blue.TabCaptionPressedColorBorderIn); } }
        public Color ArrowLight { get { return Map(Blue.ArrowLight); } }
        public Color ArrowDark { get { return Map(Blue.ArrowDark); } }
        public Color ArrowDisabled { get { return Map(Blue.ArrowDisabled); } }
        /// <summary>
        /// Text colours are mapped too. In the black theme, a bluish text colour with luma below
        /// 150 is therefore pushed further toward black.
        /// </summary>
        public Color TextDisabled { get { return Map(Blue.TextDisabled); } }
        public Color TextMenuStripItem { get { return Map(Blue.TextMenuStripItem); } }
        public Color TextStatusStripItem { get { return Map(Blue.TextStatusStripItem); } }
        public Color TextContextMenuItem { get { return Map(Blue.TextContextMenuItem); } }
        public Color SeparatorDark { get { return Map(Blue.SeparatorDark); } }
        public Color SeparatorLight { get { return Map(Blue.SeparatorLight); } }
        public Color SeparatorMenuLight { get { return Map(Blue.SeparatorMenuLight); } }
        public Color SeparatorMenuDark { get { return Map(Blue.SeparatorMenuDark); } }
        public Color StatusStripGradientBegin { get { return Map(Blue.StatusStripGradientBegin); } }
        public Color StatusStripGradientEnd { get { return Map(Blue.StatusStripGradientEnd); } }
        public Color StatusStripBorderDark { get { return Map(Blue.StatusStripBorderDark); } }
        public Color StatusStripBorderLight { get { return Map(Blue.StatusStripBorderLight); } }
        public Color GripDark { get { return Map(Blue.GripDark); } }
        public Color GripLight { get { return Map(Blue.GripLight); } }
        public Color ContextMenuBack { get { return Map(Blue.ContextMenuBack); } }
        public Color ContextCheckBoxBorder { get { return Map(Blue.ContextCheckBoxBorder); } }
        public Color ContextCheckBoxTick { get { return Map(Blue.ContextCheckBoxTick); } }
        public Color ImageMargin { get { return Map(Blue.ImageMargin); } }
        public Color MenuBorder { get { return Map(Blue.MenuBorder); } }
        public Color CheckBackground { get { return Map(Blue.CheckBackground); } }
        public Color MenuToolBackground { get { return Map(Blue.MenuToolBackground); } }
        public Color ToolStripBegin { get { return Map(Blue.ToolStripBegin); } }
        public Color ToolStripEnd { get { return Map(Blue.ToolStripEnd); } }
        public Color ToolStripMiddle { get { return Map(Blue.ToolStripMiddle); } }
        public Color ToolColorBorder { get { return Map(Blue.ToolColorBorder); } }
        /// <summary>
        /// The Classic colours follow the same rule as the others, so the classic and modern looks
        /// differ only as far as their blue-theme values differ.
        /// </summary>
        public Color ClassicArrowLight { get { return Map(Blue.ClassicArrowLight); } }
        public Color ClassicArrowDark { get { return Map(Blue.ClassicArrowDark); } }
        public Color ClassicArrowDisabled { get { return Map(Blue.ClassicArrowDisabled); } }
        public Color ClassicTextDisabled { get { return Map(Blue.ClassicTextDisabled); } }
        public Color ClassicTextMenuStripItem { get { return Map(Blue.ClassicTextMenuStripItem); } }
        public Color ClassicTextContextMenuItem { get { return Map(Blue.ClassicTextContextMenuItem); } }
        public Color ClassicTextStatusStripItem { get { return Map(Blue.ClassicTextStatusStripItem); } }
        public Color ClassicSeparatorMenuLight { get { return Map(Blue.ClassicSeparatorMenuLight); } }
        public Color ClassicSeparatorMenuDark { get { return Map(Blue.ClassicSeparatorMenuDark); } }
        public Color ClassicMenuBorder { get { return Map(Blue.ClassicMenuBorder); } }
        public Color ClassicMenuBegin { get { return Map(Blue.ClassicMenuBegin); } }
        public Color ClassicMenuEnd { get { return Map(Blue.ClassicMenuEnd); } }
        public Color SuperTipBackgroundGradientStart { get { return Map(Blue.SuperTipBackgroundGradientStart); } }
        public Color SuperTipBackgroundGradientEnd { get { return Map(Blue.SuperTipBackgroundGradientEnd); } }
        public Color SuperTipBorder { get { return Map(Blue.SuperTipBorder); } }
        public Color CaptionButtonHoverUpBegin { get { return Map(Blue.CaptionButtonHoverUpBegin); } }
        public Color CaptionButtonHoverUpEnd { get { return Map(Blue.CaptionButtonHoverUpEnd); } }
        public Color CaptionButtonHoverDownBegin { get { return Map(Blue.CaptionButtonHoverDownBegin); } }
        public Color CaptionButtonHoverDownEnd { get { return Map(Blue.CaptionButtonHoverDownEnd); } }
        public Color CaptionButtonHoverBorderOut { get { return Map(Blue.CaptionButtonHoverBorderOut); } }
        public Color CaptionButtonHoverBorderIn { get { return Map(Blue.CaptionButtonHoverBorderIn); } }
        public Color CaptionButtonPressedUpBegin { get { return Map(Blue.CaptionButtonPressedUpBegin); } }
        public Color CaptionButtonPressedUpEnd { get { return Map(Blue.CaptionButtonPressedUpEnd); } }
        public Color CaptionButtonPressedDownBegin { get { return Map(Blue.CaptionButtonPressedDownBegin); } }
        public Color CaptionButtonPressedDownEnd { get { return Map(Blue.CaptionButtonPressedDownEnd); } }
        public Color CaptionButtonPressedBorderOut { get { return Map(Blue.CaptionButtonPressedBorderOut); } }
        public Color CaptionButtonPressedBorderIn { get { return Map(Blue.CaptionButtonPressedBorderIn); } }
        /// <summary>
        /// Both shown Grey overrides never reverse the order of two brightness values. The lighter
        /// of the active and inactive caption colours stays the lighter after mapping, or the two
        /// become equal.
        /// </summary>
        public Color CaptionActiveGradientUpBegin { get { return Map(Blue.CaptionActiveGradientUpBegin); } }
        public Color CaptionActiveGradientUpEnd { get { return Map(Blue.CaptionActiveGradientUpEnd); } }
        public Color CaptionActiveGradientDownBegin { get { return Map(Blue.CaptionActiveGradientDownBegin); } }
        public Color CaptionActiveGradientDownEnd { get { return Map(Blue.CaptionActiveGradientDownEnd); } }
        public Color FormActiveBorderIn { get { return Map(Blue.FormActiveBorderIn); } }
        public Color FormActiveBorderOut { get { return Map(Blue.FormActiveBorderOut); } }
        public Color FormCaptionActiveFontColor { get { return Map(Blue.FormCaptionActiveFontColor); } }
        public Color CaptionDeActiveGradientUpBegin { get { return Map(Blue.CaptionDeActiveGradientUpBegin); } }
        public Color CaptionDeActiveGradientUpEnd { get { return Map(Blue.CaptionDeActiveGradientUpEnd); } }
        public Color CaptionDeActiveGradientDownBegin { get { return Map(Blue.CaptionDeActiveGradientDownBegin); } }
        public Color CaptionDeActiveGradientDownEnd { get { return Map(Blue.CaptionDeActiveGradientDownEnd); } }
        public Color FormDeActiveBorderIn { get { return Map(Blue.FormDeActiveBorderIn); } }
        public Color FormDeActiveBorderOut { get { return Map(Blue.FormDeActiveBorderOut); } }
        public Color FormCaptionDeActiveFontColor { get { return Map(Blue.FormCaptionDeActiveFontColor); } }
        public Color PanelHeaderGradientBegin { get { return Map(Blue.PanelHeaderGradientBegin); } }
        public Color PanelHeaderGradientEnd { get { return Map(Blue.PanelHeaderGradientEnd); } }
        public Color RibbonPanelHeaderGradientBegin { get { return Map(Blue.RibbonPanelHeaderGradientBegin); } }
        public Color RibbonPanelHeaderGradientEnd { get { return Map(Blue.RibbonPanelHeaderGradientEnd); } }
        public Color RibbonPanelBorderColor { get { return Map(Blue.RibbonPanelBorderColor); } }
        /// <summary>
        /// Like every colour here, these depend only on the blue theme and the subclass's Grey, so
        /// a change in Office2007BlueColors reaches every derived theme at once.
        /// </summary>
        public Color ModernButtonUpBegin { get { return Map(Blue.ModernButtonUpBegin); } }
        public Color ModernButtonUpEnd { get { return Map(Blue.ModernButtonUpEnd); } }
        public Color ModernButtonDownBegin { get { return Map(Blue.ModernButtonDownBegin); } }
        public Color ModernButtonDownEnd { get { return Map(Blue.ModernButtonDownEnd); } }
    }

    /// <summary>
    /// The Office 2007 black theme: dark frames and captions, light grey content.
    /// </summary>
    public class Office2007BlackColors : Office2007ThemeColors
    {
        /// <summary>
        /// Darkens bluish tones with luma below 150 to 45 percent and leaves lighter ones at their
        /// luma, which gives dark frames next to light content. Example: 100 gives l = 45 and the
        /// colour (45, 47, 51), while 186 gives (186, 188, 192).
        /// </summary>
        protected override Color Grey(int brightness, int alpha)
        {
            // The step is abrupt: 149 becomes 149*45/100 = 67, but 150 stays 150.
            int l = brightness < 150 ? brightness * 45 / 100 : brightness;
            // Green is raised by 2 and blue by 6 over red for a cool tint. Clamp trims these at
            // the top, so 254 gives (254, 255, 255).
            return Color.FromArgb(alpha, Clamp(l), Clamp(l + 2), Clamp(l + 6));
        }
    }

    /// <summary>
    /// The Office 2007 silver theme: light greys with a cool tint.
    /// </summary>
    public class Office2007SilverColors : Office2007ThemeColors
    {
        /// <summary>
        /// Lifts every bluish tone 15 percent of the way toward white, then gives it a cool tint.
        /// Example: 186 gives l = 186 + 69*15/100 = 186 + 10 = 196 and the colour (192, 194, 204).
        /// </summary>
        protected override Color Grey(int brightness, int alpha)
        {
            // Integer arithmetic rounds the lift down. No input in 0..255 takes l out of that
            // range, since 255 maps to 255 itself.
            int l = brightness + (255 - brightness) * 15 / 100;
            // Red is lowered by 4, green by 2 and blue raised by 8 around l, so Clamp matters at
            // both ends: 0 gives (0, 0, 8) and 255 gives (251, 253, 255).
            return Color.FromArgb(alpha, Clamp(l - 4), Clamp(l - 2), Clamp(l + 8));
        }
    }
}
