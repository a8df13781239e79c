/*
 * Wraps a few user32 and gdi32 calls behind one platform check made when the type is first used.
 * On Win32NT each wrapper calls the native export. Elsewhere it maps the handle back to a WinForms
 * Control with Control.FromHandle and works on that, or returns a neutral value. The same
 * namespace holds window-message numbers and sequential RECT and WINDOWPOS structs that mirror the
 * Win32 layouts.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Util
{
    /// <summary>
    /// user32 calls. Where user32 is not to be had (Mono off Windows), each call does the managed
    /// WinForms equivalent on the control behind the handle, or nothing.
    /// </summary>
    public static class WinAPI
    {
        [Flags]
        public enum DeviceContextValues : uint
        {
            Window = (uint)DCXFlags.DCX_WINDOW,
            Cache = (uint)DCXFlags.DCX_CACHE,
            ClipSiblings = (uint)DCXFlags.DCX_CLIPSIBLINGS,
        }

        [Flags]
        public enum SetWindowPosFlags : uint
        {
            /// <summary>
            /// This is the Win32 SWP_SHOWWINDOW bit, and it is the only flag the managed fallback
            /// in SetWindowPos reads.
            /// </summary>
            ShowWindow = 0x0040,
        }

        /// <summary>
        /// Only PlatformID.Win32NT counts as Windows, so Unix and MacOSX take the managed paths.
        /// </summary>
        private static readonly bool isWindows = Environment.OSVersion.Platform == PlatformID.Win32NT;

        [DllImport("user32.dll", EntryPoint = "GetParent")]
        private static extern IntPtr NativeGetParent(IntPtr hWnd);
        [DllImport("user32.dll", EntryPoint = "GetWindowRect")]
        private static extern bool NativeGetWindowRect(IntPtr hWnd, out RECT rect);
        [DllImport("user32.dll", EntryPoint = "GetDCEx")]
        private static extern IntPtr NativeGetDCEx(IntPtr hWnd, IntPtr hrgnClip, DeviceContextValues flags);
        [DllImport("gdi32.dll", EntryPoint = "SelectClipRgn")]
        private static extern int NativeSelectClipRgn(IntPtr hdc, IntPtr hrgn);
        [DllImport("user32.dll", EntryPoint = "ReleaseDC")]
        private static extern int NativeReleaseDC(IntPtr hWnd, IntPtr hDC);
        [DllImport("user32.dll", EntryPoint = "SetWindowPos")]
        private static extern bool NativeSetWindowPos(IntPtr hWnd, IntPtr hWndInsertAfter, int x, int y, int cx, int cy, SetWindowPosFlags flags);

        public static IntPtr GetParent(IntPtr hWnd)
        {
            if (isWindows)
                return NativeGetParent(hWnd);
            Control control = Control.FromHandle(hWnd);
            // Gives IntPtr.Zero when the handle maps to no control or the control has no parent.
            return control != null && control.Parent != null ? control.Parent.Handle : IntPtr.Zero;
        }

        public static bool GetWindowRect(IntPtr hWnd, out RECT rect)
        {
            if (isWindows)
                return NativeGetWindowRect(hWnd, out rect);
            Control control = Control.FromHandle(hWnd);
            // Bounds are relative to the parent's client area, so a child is converted to screen
            // coordinates. For example, a 30x40 child at (10,20) in a parent whose client origin
            // is at screen (100,200) gives 110, 220, 140, 260.
            Rectangle r = control == null ? Rectangle.Empty
                : control.Parent == null ? control.Bounds : control.Parent.RectangleToScreen(control.Bounds);
            rect = new RECT { Left = r.Left, Top = r.Top, Right = r.Right, Bottom = r.Bottom };
            // An unknown handle yields false with every edge of rect set to 0.
            return control != null;
        }

        /// <summary>
        /// Off Windows there is no window DC to be had: IntPtr.Zero.
        /// </summary>
        public static IntPtr GetDCEx(IntPtr hWnd, IntPtr hrgnClip, DeviceContextValues flags)
        {
            return isWindows ? NativeGetDCEx(hWnd, hrgnClip, flags) : IntPtr.Zero;
        }

        public static int SelectClipRgn(IntPtr hdc, IntPtr hrgn)
        {
            // In GDI, 0 is the error result of SelectClipRgn, so callers see this path as a
            // failure.
            return isWindows ? NativeSelectClipRgn(hdc, hrgn) : 0;
        }

        public static int ReleaseDC(IntPtr hWnd, IntPtr hDC)
        {
            return isWindows ? NativeReleaseDC(hWnd, hDC) : 0;
        }

        public static bool SetWindowPos(IntPtr hWnd, IntPtr hWndInsertAfter, int x, int y, int cx, int cy, SetWindowPosFlags flags)
        {
            if (isWindows)
                return NativeSetWindowPos(hWnd, hWndInsertAfter, x, y, cx, cy, flags);
            Control control = Control.FromHandle(hWnd);
            if (control == null)
                return false;
            // The x, y, cx and cy arguments become location and size together. hWndInsertAfter and
            // every flag except ShowWindow are ignored here.
            control.SetBounds(x, y, cx, cy);
            if ((flags & SetWindowPosFlags.ShowWindow) != 0)
                control.Show();
            return true;
        }
    }

    /// <summary>
    /// Window messages handled by ExForm.
    /// </summary>
    public static class WM
    {
        public const int ACTIVATE = 0x0006;
        public const int ACTIVATEAPP = 0x001C;
        public const int NCHITTEST = 0x0084;
        public const int NCPAINT = 0x0085;
        public const int NCLBUTTONDOWN = 0x00A1;
        public const int NCLBUTTONUP = 0x00A2;
    }

    /// <summary>
    /// Field order must stay Left, Top, Right, Bottom so the struct marshals as the Win32 RECT
    /// filled by GetWindowRect.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct RECT
    {
        public int Left;
        public int Top;
        public int Right;
        public int Bottom;

        /// <summary>
        /// Right and Bottom are exclusive edges, so a RECT of 110, 220, 140, 260 gives width 30 and
        /// height 40.
        /// </summary>
        public Rectangle ToRectangle()
        {
            return Rectangle.FromLTRB(Left, Top, Right, Bottom);
        }
    }

    /// <summary>
    /// Field order and types follow the Win32 WINDOWPOS, so the members must not be reordered.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct WINDOWPOS
    {
        public IntPtr hwnd;
        public IntPtr hwndInsertAfter;
        public int x;
        public int y;
        public int cx;
        public int cy;
        public int flags;
    }
}
