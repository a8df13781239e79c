using System;
using System.Runtime.InteropServices;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	///--------------------------------------------------------------------------------------
	/// <summary>
	/// Important Win32 constants.
	/// </summary>
	internal class NativeWin32
	{
        //for using predefined hand cursor
        public const int IDC_HAND = 32649; //It is not there in the constants in winuser.h

		/// <summary>
		/// Standard Win32 message and notification values used by the rich label.
		/// </summary>
		public const int WM_PAINT = 0x000F;

		public const int WM_USER = 0x0400;
		// Edit control messages
		public const int EM_LINEINDEX   = 0xBB;
		/// <summary>
		/// EM_GETSCROLLPOS and EM_SETSCROLLPOS take a POINT by reference in lParam. Use the ref
		/// Point overload of SendMessage for them.
		/// </summary>
		public const int EM_GETSCROLLPOS= WM_USER + 221;
		public const int EM_SETSCROLLPOS= WM_USER + 222;

        // Notification messages for Rich Edit controls
        public const int EN_UPDATE = 1024;

        // Win32 API

        //Used for getting default hand cursor
        [DllImport("user32.dll", EntryPoint = "LoadCursorA")]
        public static extern IntPtr LoadCursor(IntPtr hInstance, int lpCursorID);

        // WParam: Not used = 0
        // LParam: ref Point - Horizontal and vertical position of a rich edit control
        [DllImport("user32", CharSet=CharSet.Auto)]
        public static extern int SendMessage(IntPtr hWnd, int msg, int wParam, int lParam);

        // WParam: Not used = 0
        // LParam: Point
        [DllImport("user32", CharSet=CharSet.Auto)]
        public static extern int SendMessage(IntPtr hWnd, int msg, int wParam, ref Point lParam);

        /// <summary>
        /// Passing IntPtr.Zero unlocks a window locked earlier. Only one window can be locked at a
        /// time.
        /// </summary>
        [DllImport("user32.dll")]
        public static extern int LockWindowUpdate(IntPtr hwndLock);
	}
	///--------------------------------------------------------------------------------------
}
