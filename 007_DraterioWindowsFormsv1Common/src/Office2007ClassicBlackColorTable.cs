/*
 * Supplies fixed colors for tool strip and menu drawing by overriding ProfessionalColorTable
 * properties, and any color not overridden here comes from the base table. Each getter builds a
 * new Color from red, green and blue components with full opacity, so the table holds no state of
 * its own.
 */
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.Common
{
    public class Office2007ClassicBlackColorTable : ProfessionalColorTable
    {
        /// <summary>
        /// Same value as SeparatorDark, so highlight borders and separator lines match.
        /// </summary>
        public override Color ButtonSelectedHighlightBorder
        {
            get
            {
                return Color.FromArgb(0x91, 0x99, 0xa4);
            }
        }

        public override Color MenuItemPressedGradientBegin
        {
            get
            {
                return Color.FromArgb(210, 213, 218);
            }
        }

        public override Color MenuItemPressedGradientEnd
        {
            get
            {
                // Same value as OverflowButtonGradientBegin and OverflowButtonGradientMiddle.
                return Color.FromArgb(0x91, 0x99, 0xa3);
            }
        }

        public override Color ButtonPressedBorder
        {
            get
            {
                return Color.FromArgb(0xb9, 0xd0, 0xed);
            }
        }

        public override Color ButtonPressedGradientBegin
        {
            get
            {
                return Color.FromArgb(0xfc, 0x97, 0x3d);
            }
        }

        public override Color ButtonPressedGradientMiddle
        {
            get
            {
                // Middle and End are equal, so the pressed-button gradient changes only between
                // Begin and Middle.
                return Color.FromArgb(0xff, 0xb8, 0x5e);
            }
        }

        public override Color ButtonPressedGradientEnd
        {
            get
            {
                return Color.FromArgb(0xff, 0xb8, 0x5e);
            }
        }

        public override Color MenuItemSelectedGradientBegin
        {
            get
            {
                // The selected menu-item gradient uses the same two colors as
                // ButtonSelectedGradientBegin and ButtonSelectedGradientEnd, so selected menu
                // items and buttons look alike.
                return Color.FromArgb(0xff, 0xf5, 0xcc);
            }
        }

        public override Color MenuItemSelectedGradientEnd
        {
            get
            {
                return Color.FromArgb(0xff, 0xdb, 0x75);
            }
        }

        public override Color GripDark
        {
            get
            {
                // Same value as OverflowButtonGradientEnd.
                return Color.FromArgb(0x4d, 0x4d, 0x4d);
            }
        }

        public override Color GripLight
        {
            get
            {
                return Color.FromArgb(0xe4, 0xe4, 0xe4);
            }
        }

        public override Color SeparatorDark
        {
            get
            {
                return Color.FromArgb(0x91, 0x99, 0xa4);
            }
        }

        public override Color SeparatorLight
        {
            get
            {
                return Color.FromArgb(0xdd, 0xe0, 0xe3);
            }
        }

        public override Color OverflowButtonGradientBegin
        {
            get
            {
                // Begin and Middle are equal, so the overflow-button gradient changes only between
                // Middle and End.
                return Color.FromArgb(0x91, 0x99, 0xa3);
            }
        }

        public override Color OverflowButtonGradientMiddle
        {
            get
            {
                return Color.FromArgb(0x91, 0x99, 0xa3);
            }
        }

        public override Color OverflowButtonGradientEnd
        {
            get
            {
                return Color.FromArgb(0x4d, 0x4d, 0x4d);
            }
        }

        public override Color ButtonSelectedGradientBegin
        {
            get
            {
                return Color.FromArgb(0xff, 0xf5, 0xcc);
            }
        }

        public override Color ButtonSelectedGradientEnd
        {
            get
            {
                return Color.FromArgb(0xff, 0xdb, 0x75);
            }
        }

        public override Color ButtonSelectedGradientMiddle
        {
            get
            {
                // Middle equals End, so the selected-button gradient changes only between Begin
                // and Middle.
                return Color.FromArgb(0xff, 0xdb, 0x75);
            }
        }
    }
}
