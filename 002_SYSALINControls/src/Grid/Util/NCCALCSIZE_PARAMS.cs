/*
 * Three rectangles plus a pointer, laid out sequentially for native non-client size calculation.
 */
using System.Runtime.InteropServices;

namespace SYSALIN.Controls.Grid.Util
{
	[StructLayout(LayoutKind.Sequential)]
	public struct NCCALCSIZE_PARAMS 
	{
		public RECT rect0;
		public RECT rect1;
		public RECT rect2;
		public System.IntPtr lppos;
	}
}
