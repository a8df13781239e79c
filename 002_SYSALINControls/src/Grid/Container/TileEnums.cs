/*
 * Enums for tile alignment and the named tile colour set.
 */
namespace SYSALIN.Controls.Grid.Container
{
	public enum EnTileAlign
	{
		None = 0,
		Top = 1,
		Right = 2,
		Bottom = 3,
		Left = 4,
	}

	public enum EnTileColor
	{
		Cyan = 0,
		Blue = 1,
		Orange = 2,
		Red = 3,
		Green = 4,
		Gray = 5,
		Violet = 6,
		Purple = 7,
		Custom = 8,
		OrangeGradient = 9,
		Black = 10,
		Burgundy = 11,
		Gold = 12,
	}
}
