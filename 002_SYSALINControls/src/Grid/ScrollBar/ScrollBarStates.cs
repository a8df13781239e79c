/*
 * Enums for scrollbar arrow button states and whole scrollbar states.
 */
namespace SYSALIN.Controls.Grid.ScrollBar
{
	/// <summary>
	/// Up states run from 0 to 4 and down states from 5 to 9, in the same order.
	/// </summary>
	public enum ScrollBarArrowButtonState
	{
		UpNormal = 0,
		UpHot = 1,
		UpActive = 2,
		UpPressed = 3,
		UpDisabled = 4,
		DownNormal = 5,
		DownHot = 6,
		DownActive = 7,
		DownPressed = 8,
		DownDisabled = 9,
	}

	public enum ScrollBarState
	{
		Normal = 0,
		Hot = 1,
		Active = 2,
		Pressed = 3,
		Disabled = 4,
	}
}
