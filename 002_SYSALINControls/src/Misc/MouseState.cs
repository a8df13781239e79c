/*
 * Three pointer states: Out, Over and OverGrip; Out is zero, the default.
 */
namespace SYSALIN.Controls.Misc
{
	public enum MouseState
	{
		Out,
		Over,
		OverGrip
	}
}
