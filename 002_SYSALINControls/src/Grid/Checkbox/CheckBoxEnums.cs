/*
 * Enums for where a checkbox sits and which visual style it uses.
 */
namespace SYSALIN.Controls.Grid.Checkbox
{
	public enum CheckBoxPosition
	{
		Left = 0,
		Right = 1,
		Top = 2,
		Bottom = 3,
	}

	public enum CheckBoxStyle
	{
		XP = 0,
		Vista = 1,
		Office = 2,
		Metro = 3,
		Custom = 9,
	}
}
