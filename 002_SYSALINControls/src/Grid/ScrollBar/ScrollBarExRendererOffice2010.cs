/*
 * Sets the color tables of the base scroll bar renderer to a gray scheme with bluish arrow borders
 * and draws nothing itself. The constructor only overwrites entries of the thumbColors,
 * arrowColors, backgroundColors, trackColors and arrowBorderColors arrays inherited from
 * ScrollBarExRenderer. Any drawing that uses these colors happens in that base class. The base
 * constructor runs before this body, so those arrays must already exist there and be at least as
 * large as the indices written here.
 */
using System.Drawing;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.ScrollBar
{

    /// <summary>
    /// Renderer for Office 2010 style
    /// </summary>
    public class ScrollBarExRendererOffice2010 : ScrollBarExRenderer
    {
        /// <summary>
        /// Default constructor
        /// </summary>
        public ScrollBarExRendererOffice2010()
        {
            //Thumb-Colors
            thumbColors[0, 0] = Color.FromArgb(111, 111, 111);
            // The thumb table is filled row by row, eight entries per row across rows 0 to 2, so
            // it needs at least 3 by 8 slots. Three-argument FromArgb gives fully opaque colors,
            // so none of these entries blend with what lies beneath.
            thumbColors[0, 1] = Color.FromArgb(222, 222, 222);
            thumbColors[0, 2] = Color.FromArgb(230, 230, 230);
            thumbColors[0, 3] = Color.FromArgb(223, 223, 223);
            thumbColors[0, 4] = Color.FromArgb(218, 218, 218);
            thumbColors[0, 5] = Color.FromArgb(207, 207, 207);
            thumbColors[0, 6] = Color.FromArgb(195, 195, 195);
            thumbColors[0, 7] = Color.FromArgb(121, 121, 121);
            thumbColors[1, 0] = Color.FromArgb(111, 111, 111);
            thumbColors[1, 1] = Color.FromArgb(232, 233, 233);
            thumbColors[1, 2] = Color.FromArgb(230, 233, 233);
            thumbColors[1, 3] = Color.FromArgb(233, 237, 237);
            thumbColors[1, 4] = Color.FromArgb(218, 218, 218);
            thumbColors[1, 5] = Color.FromArgb(228, 227, 227);
            thumbColors[1, 6] = Color.FromArgb(202, 202, 202);
            thumbColors[1, 7] = Color.FromArgb(121, 121, 121);
            // Row 2 repeats row 0 value for value, so whatever the base renderer draws with those
            // two rows looks the same.
            thumbColors[2, 0] = Color.FromArgb(111, 111, 111);
            thumbColors[2, 1] = Color.FromArgb(222, 222, 222);
            thumbColors[2, 2] = Color.FromArgb(230, 230, 230);
            thumbColors[2, 3] = Color.FromArgb(223, 223, 223);
            thumbColors[2, 4] = Color.FromArgb(218, 218, 218);
            thumbColors[2, 5] = Color.FromArgb(207, 207, 207);
            thumbColors[2, 6] = Color.FromArgb(195, 195, 195);
            thumbColors[2, 7] = Color.FromArgb(121, 121, 121);

            //Arrow-Colors
            arrowColors[0, 0] = Color.FromArgb(199, 199, 199);
            arrowColors[0, 1] = Color.FromArgb(208, 208, 208);
            arrowColors[0, 2] = Color.FromArgb(233, 233, 233);
            arrowColors[0, 3] = Color.FromArgb(222, 222, 222);
            arrowColors[0, 4] = Color.FromArgb(212, 212, 212);
            arrowColors[0, 5] = Color.FromArgb(233, 233, 233);
            arrowColors[0, 6] = Color.FromArgb(240, 240, 240);
            arrowColors[0, 7] = Color.FromArgb(244, 244, 244);
            arrowColors[1, 0] = Color.FromArgb(205, 205, 205);
            arrowColors[1, 1] = Color.FromArgb(218, 208, 218);
            arrowColors[1, 2] = Color.FromArgb(244, 244, 244);
            arrowColors[1, 3] = Color.FromArgb(249, 249, 249);
            arrowColors[1, 4] = Color.FromArgb(233, 233, 233);
            arrowColors[1, 5] = Color.FromArgb(241, 241, 241);
            arrowColors[1, 6] = Color.FromArgb(243, 243, 243);
            arrowColors[1, 7] = Color.FromArgb(250, 250, 250);
            arrowColors[2, 0] = Color.FromArgb(215, 215, 215);
            arrowColors[2, 1] = Color.FromArgb(195, 195, 195);
            arrowColors[2, 2] = Color.FromArgb(242, 244, 245);
            arrowColors[2, 3] = Color.FromArgb(232, 232, 232);
            arrowColors[2, 4] = Color.FromArgb(230, 230, 230);
            arrowColors[2, 5] = Color.FromArgb(236, 233, 236);
            arrowColors[2, 6] = Color.FromArgb(244, 245, 245);
            arrowColors[2, 7] = Color.FromArgb(245, 247, 248);

            //Background-Colors
            backgroundColors[0] = Color.FromArgb(222, 222, 222);
            // Five background entries, indices 0 to 4, are written. An index past the base array's
            // length would throw IndexOutOfRangeException as soon as this renderer is constructed.
            backgroundColors[1] = Color.FromArgb(222, 222, 222);
            backgroundColors[2] = Color.FromArgb(212, 212, 212);
            backgroundColors[3] = Color.FromArgb(238, 238, 238);
            backgroundColors[4] = Color.FromArgb(244, 244, 244);

            //Track-Colors
            trackColors[0] = Color.FromArgb(188, 188, 188);
            // Only indices 0 and 1 of the track table are set.
            trackColors[1] = Color.FromArgb(212, 212, 212);

            //Arrow-BorderColors
            arrowBorderColors[0] = Color.FromArgb(135, 146, 160);
            // Four arrow border entries, indices 0 to 3, are set.
            arrowBorderColors[1] = Color.FromArgb(140, 151, 165);
            arrowBorderColors[2] = Color.FromArgb(128, 139, 153);
            arrowBorderColors[3] = Color.FromArgb(112, 133, 144);
        }
    }
}
