/*
 * Integer coordinate pair; sequential layout keeps x before y, as in native POINT.
 */
using System.Runtime.InteropServices;

namespace SYSALIN.Controls.Grid.Util
{
	[StructLayout(LayoutKind.Sequential)]
	public struct POINT 
	{
		public int x;
		public int y;
	}
}
