using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace OutlookAddin.Tests
{
    /// <summary>A user's left click and key presses through the X server (XTest), as tests/CallRoutingAdminForms.Tests does.</summary>
    internal static class XClick
    {
        [DllImport("libX11")] private static extern IntPtr XOpenDisplay(IntPtr name);
        [DllImport("libX11")] private static extern int XFlush(IntPtr display);
        [DllImport("libXtst.so.6")] private static extern int XTestFakeMotionEvent(IntPtr display, int screen, int x, int y, UIntPtr delay);
        [DllImport("libXtst.so.6")] private static extern int XTestFakeButtonEvent(IntPtr display, uint button, bool press, UIntPtr delay);
        [DllImport("libX11")] private static extern IntPtr XStringToKeysym(string name);
        [DllImport("libX11")] private static extern byte XKeysymToKeycode(IntPtr display, IntPtr keysym);
        [DllImport("libXtst.so.6")] private static extern int XTestFakeKeyEvent(IntPtr display, uint keycode, bool press, UIntPtr delay);
        private static readonly IntPtr X = XOpenDisplay(IntPtr.Zero);

        /// <summary>Moves the pointer to the centre of the control's area and clicks there; the message loop brings the click.</summary>
        public static void At(Control control, Rectangle area)
        {
            Point at = control.PointToScreen(new Point(area.X + area.Width / 2, area.Y + area.Height / 2));
            XTestFakeMotionEvent(X, -1, at.X, at.Y, UIntPtr.Zero);
            XTestFakeButtonEvent(X, 1, true, UIntPtr.Zero);
            XTestFakeButtonEvent(X, 1, false, UIntPtr.Zero);
            XFlush(X);
        }

        /// <summary>Presses and releases the keys (X key names, e.g. "Down") on the focused window.</summary>
        public static void Press(params string[] names)
        {
            foreach (var name in names)
            {
                byte code = XKeysymToKeycode(X, XStringToKeysym(name));
                XTestFakeKeyEvent(X, code, true, UIntPtr.Zero);
                XTestFakeKeyEvent(X, code, false, UIntPtr.Zero);
            }
            XFlush(X);
        }
    }
}
