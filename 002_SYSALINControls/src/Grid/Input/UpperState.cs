/*
 * Enum for upper-case input state: off, once, or permanent.
 */
namespace SYSALIN.Controls.Grid.Input
{
	public enum UpperState
	{
		None = 0,
		Upper = 1,
		UpperPermanent = 2,
	}
}
