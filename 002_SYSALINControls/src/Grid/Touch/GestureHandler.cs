using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Touch
{
    /// <summary>
    /// Reads WM_GESTURE messages through the Windows 7 gesture API (user32) into GestureInfo.
    /// Where user32 is not to be had no WM_GESTURE arrives, and InitConfig does nothing.
    /// </summary>
    internal class GestureHandler
    {
        private const uint GF_BEGIN = 1, GF_INERTIA = 2, GF_END = 4;
        private const uint GC_ALLGESTURES = 1;

        [StructLayout(LayoutKind.Sequential)]
        private struct GESTURECONFIG
        {
            public uint dwID, dwWant, dwBlock;
        }

        [StructLayout(LayoutKind.Sequential)]
        private struct GESTUREINFO
        {
            public uint cbSize, dwFlags, dwID;
            public IntPtr hwndTarget;
            public short x, y;
            public uint dwInstanceID, dwSequenceID;
            public ulong ullArguments;
            public uint cbExtraArgs;
        }

        [DllImport("user32.dll")]
        private static extern bool SetGestureConfig(IntPtr hWnd, uint dwReserved, uint cIDs, GESTURECONFIG[] pGestureConfig, uint cbSize);
        [DllImport("user32.dll")]
        private static extern bool GetGestureInfo(IntPtr hGestureInfo, ref GESTUREINFO pGestureInfo);
        [DllImport("user32.dll")]
        private static extern bool CloseGestureInfoHandle(IntPtr hGestureInfo);

        private IntPtr lParam;
        private GestureInfo last = new GestureInfo();

        /// <summary>
        /// Asks Windows for the given gestures on the window; GestureType.All asks for every one.
        /// </summary>
        public void InitConfig(IntPtr hwnd, List<GestureType> types)
        {
            if (Environment.OSVersion.Platform != PlatformID.Win32NT)
                return;
            GESTURECONFIG[] config = new GESTURECONFIG[types.Count];
            for (int i = 0; i < types.Count; i++)
                config[i] = new GESTURECONFIG { dwID = (uint)types[i], dwWant = types[i] == GestureType.All ? GC_ALLGESTURES : 1 };
            SetGestureConfig(hwnd, 0, (uint)config.Length, config, (uint)Marshal.SizeOf(typeof(GESTURECONFIG)));
        }

        public void Init(IntPtr wParam, IntPtr lParam)
        {
            this.lParam = lParam;
        }

        /// <summary>
        /// The gesture of the last message, in client coordinates of control; null for the begin
        /// and end notices and for anything that cannot be read.
        /// </summary>
        public GestureEventArgs GetGesture(Control control)
        {
            GESTUREINFO gi = new GESTUREINFO();
            gi.cbSize = (uint)Marshal.SizeOf(typeof(GESTUREINFO));
            if (!GetGestureInfo(lParam, ref gi))
                return null;
            CloseGestureInfoHandle(lParam);

            GestureType type = (GestureType)gi.dwID;
            if (type == GestureType.Begin || type == GestureType.End)
                return null;

            GestureInfo info = new GestureInfo();
            info.GestureType = type;
            info.Begin = (gi.dwFlags & GF_BEGIN) != 0;
            info.End = (gi.dwFlags & GF_END) != 0;
            info.Inertia = (gi.dwFlags & GF_INERTIA) != 0;
            info.ullArguments = gi.ullArguments;
            info.Location = control.PointToClient(new Point(gi.x, gi.y));
            bool first = info.Begin || last.GestureType != type;
            info.Delta = first ? Point.Empty : new Point(info.X - last.X, info.Y - last.Y);
            info.OffSet = new Size(info.Delta);
            switch (type)
            {
                case GestureType.Zoom:
                    info.ZoomDistance = (uint)gi.ullArguments;
                    info.ZoomFactor = first || last.ZoomDistance == 0 ? 1 : info.ZoomDistance / last.ZoomDistance;
                    break;
                case GestureType.Rotate:
                    // The argument holds the angle from the start, scaled to 0..65535 over -2pi..2pi.
                    info.RotationAngle = ((uint)gi.ullArguments & 0xFFFF) / 65535.0 * 4 * Math.PI - 2 * Math.PI;
                    break;
                case GestureType.TwoFingerTap:
                    info.ZoomDistance = (uint)gi.ullArguments;
                    break;
            }
            return new GestureEventArgs(info);
        }

        /// <summary>
        /// Keeps the handled gesture as the base for the next one's deltas and zoom factor.
        /// </summary>
        public void StoreLastValues(GestureEventArgs args)
        {
            last = args.GestureInfo;
        }
    }
}
