/*
 * Gives managed code the Win32 TRACKMOUSEEVENT layout and the _TrackMouseEvent entry point, which
 * registers a window for mouse-leave or hover notification.
 */
using System;
using System.Runtime.InteropServices;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// comctl32 mouse tracking, used by KFormManagerNativeWindow (WM_MOUSELEAVE on the frame).
    /// </summary>
    internal static class NativeMethods
    {
        [StructLayout(LayoutKind.Sequential)]
        internal class TRACKMOUSEEVENT
        {
            /// <summary>
            /// Windows checks this size against its own structure, so it must stay the marshaled
            /// size of this class.
            /// </summary>
            public int cbSize = Marshal.SizeOf(typeof(TRACKMOUSEEVENT));
            public int dwFlags;
            public IntPtr hwndTrack;
            public int dwHoverTime;
        }

        [DllImport("comctl32.dll", ExactSpelling = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        internal static extern bool _TrackMouseEvent(TRACKMOUSEEVENT tme);
    }
}
