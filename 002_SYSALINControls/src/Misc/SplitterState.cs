/*
 * Two splitter states; Expanded is zero and so the default value.
 */
namespace SYSALIN.Controls.Misc
{
	public enum SplitterState
	{
		Expanded,
		Collapsed
	}
}
