/*
 * Enum of tile colour choices, with Custom for a user colour.
 */
namespace SYSALIN.Controls.Grid.Common
{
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
	}
}
