/*
 * Enum for when a link's underline is drawn: always, never or on hover.
 */
namespace SYSALIN.Controls.Grid.Buttons
{
	public enum EnLinkUnderline
	{
		Always = 0,
		Never = 1,
		OnHover = 2,
	}
}
