namespace SYSALIN.Controls.Grid.Touch
{
	/// <summary>
	/// Values must match the native gesture IDs.
	/// </summary>
	public enum GestureType
	{
		All = 0,
		None = 0,
		Begin = 1,
		End = 2,
		Zoom = 3,
		Pan = 4,
		Rotate = 5,
		TwoFingerTap = 6,
		TwoInfinite = 6,
		PressAndTap = 7
	};
}
