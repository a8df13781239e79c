/*
 * Window style bits; WS_CAPTION (0x00C00000) contains the WS_BORDER bit (0x00800000).
 */
namespace SYSALIN.Controls.Grid.Util
{
	public enum WindowStyles : uint
	{
		WS_CAPTION = 0x00C00000,     
		WS_BORDER = 0x00800000,     
	}
}
