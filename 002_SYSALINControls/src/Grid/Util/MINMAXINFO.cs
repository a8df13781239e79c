/*
 * Window size and tracking limits in sequential layout like native MINMAXINFO; reordering fields
 * breaks marshaling.
 */
using System.Runtime.InteropServices;

namespace SYSALIN.Controls.Grid.Util
{
	[StructLayout(LayoutKind.Sequential)]
	public struct MINMAXINFO 
	{
		public POINT ptReserved;
		public POINT ptMaxSize;
		public POINT ptMaxPosition;
		public POINT ptMinTrackSize;
		public POINT ptMaxTrackSize;
	};
}
