namespace SYSALIN.Controls.Common
{
	public enum ColorPresetType
	{
		None = 0,
		Blue = 1,
		Olive = 2,
		Gray = 3,
	}

	/// <summary>
	/// Custom is 999, apart from the preset render types 0 to 6.
	/// </summary>
	public enum EnRenderType
	{
		Office2007 = 0,
		Office2010 = 1,
		Office2010Light = 2,
		Metro = 3,
		Office2003 = 4,
		Default = 5,
		Standard = 6,
		Custom = 999,
	}
}
