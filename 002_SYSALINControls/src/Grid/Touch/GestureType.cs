namespace SYSALIN.Controls.Grid.Touch
{
	/// <summary>
	/// Values must match the native gesture IDs, so 1 and 2 are skipped.
	/// </summary>
	public enum GestureType
	{
		All = 0,
		Zoom = 3,
		Pan = 4,
		Rotate = 5,
		TwoFingerTap = 6,
		PressAndTap = 7
	};
}
