/*
 * Drives controls in tests by calling their protected WndProc through reflection with hand-built
 * Win32 messages, so no real input device or focus is needed. Type sends one WM_CHAR per
 * character. Key sends a key-down and key-up pair, Move sends a mouse move, and Click sends a left
 * button down then up.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace EntryLib.Tests
{
    /// <summary>
    /// Sends keyboard and mouse messages through a control's window procedure, the way the system
    /// delivers them.
    /// </summary>
    static class Input
    {
        static void Send(Control control, int msg, int wParam, int lParam)
        {
            // Finds the WndProc(ref Message) overload on the control's runtime type, including an
            // inherited protected override. Reading control.Handle creates the window when it does
            // not exist yet. The Message is boxed into the argument array, and any Result the
            // window procedure writes is not read.
            MethodInfo wndProc = control.GetType().GetMethod("WndProc", BindingFlags.NonPublic | BindingFlags.Instance, null, new Type[] { typeof(Message).MakeByRefType() }, null);
            wndProc.Invoke(control, new object[] { Message.Create(control.Handle, msg, (IntPtr)wParam, (IntPtr)lParam) });
        }

        public static void Type(Control control, string text)
        {
            foreach (char c in text)
                Send(control, 0x0102, c, 0);
        }

        public static void Key(Control control, Keys key)
        {
            Send(control, 0x0100, (int)key, 0);
            Send(control, 0x0101, (int)key, 0);
        }

        public static void Move(Control control, Point p)
        {
            // lParam packs y into the high 16 bits and x into the low 16. For example, the point
            // (60, 2) becomes 0x0002003C.
            Send(control, 0x0200, 0, (p.Y << 16) | p.X);
        }

        public static void Click(Control control, Point p)
        {
            // wParam 1 marks the left button as held on the down message, and the up message
            // carries 0.
            Send(control, 0x0201, 1, (p.Y << 16) | p.X);
            Send(control, 0x0202, 0, (p.Y << 16) | p.X);
        }
    }
}
