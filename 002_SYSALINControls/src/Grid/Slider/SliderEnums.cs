/*
 * Slider colour, star size style, and two-state switch enums.
 */
namespace SYSALIN.Controls.Grid.Slider
{
	public enum SliderColorType
	{
		Blue = 0,
		Black = 1,
		Red = 2,
		Custom = 3,
	}

	public enum StarStyle
	{
		Big = 0,
		Small = 1,
		Custom = 9,
	}

	public enum SwitchState
	{
		State1 = 0,
		State2 = 1,
	}
}
