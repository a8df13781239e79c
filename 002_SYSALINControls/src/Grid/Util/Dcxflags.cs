/*
 * Bit flags for obtaining a window device context, combinable with OR.
 */
using System;

namespace SYSALIN.Controls.Grid.Util
{
	[Flags]
	public enum DCXFlags : long
	{
		DCX_WINDOW = 0x00000001,
		DCX_CACHE = 0x00000002,
		DCX_CLIPSIBLINGS = 0x00000010,
	}
}
