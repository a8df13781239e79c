/*
 * Builds window creation parameters for a child window: the class name is cleared, the style is
 * replaced with clip-children, child and clip-siblings, and visible or disabled bits are added
 * from the arguments.
 */
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.ScrollBar
{
	class ScrollBarHelper
	{
		const int WS_CLIPCHILDREN = 0x02000000;
		const int WS_CLIPSIBLINGS = 0x04000000;
		const int WS_DISABLED = 0x08000000;
		const int WS_VISIBLE = 0x10000000;
		const int WS_CHILD = 0x40000000;

		internal static CreateParams GetCreateParams(CreateParams cp, bool visible, bool enabled)
		{
			cp.ClassName = null;

			cp.Style = WS_CLIPCHILDREN;
			cp.Style |= WS_CHILD | WS_CLIPSIBLINGS;

			if (visible)
			{
				cp.Style |= WS_VISIBLE;
			}
			if (!enabled)
			{
				cp.Style |= WS_DISABLED;
			}

			return cp;
		}
	}
}
