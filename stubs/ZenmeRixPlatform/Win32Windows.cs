// Stand-in for the vendor platform's window calls (DevExpress.SolriNex.Win32) that the plug-in
// core's hint, billboard and slide windows make: placing a window (position, size, topmost or top
// of the z-order, shown), its rectangle on the screen and whether it is visible, with the Win32
// values of the flags and window styles they pass. There is no user32 here: each call is done by
// the Windows Forms control that owns the handle, and fails for a handle no control owns.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Win32
{
    [Flags]
    public enum WindowPosFlags
    {
        SWP_NOSIZE = 0x0001,
        SWP_NOMOVE = 0x0002,
        SWP_NOZORDER = 0x0004,
        SWP_NOACTIVATE = 0x0010,
        SWP_SHOWWINDOW = 0x0040,
        SWP_HIDEWINDOW = 0x0080,
        NOSIZE = SWP_NOSIZE,
        NOMOVE = SWP_NOMOVE,
        NOACTIVATE = SWP_NOACTIVATE,
        SHOWWINDOW = SWP_SHOWWINDOW
    }

    public static class Constants
    {
        public static readonly IntPtr HWND_TOP = new IntPtr(0);
        public static readonly IntPtr HWND_TOPMOST = new IntPtr(-1);
        public static readonly IntPtr HWND_NOTOPMOST = new IntPtr(-2);
        public const int WM_MOUSEACTIVATE = 0x0021;
    }

    public static partial class NativeMethods
    {
        public const int MA_NOACTIVATE = 3;
        public const int WS_EX_TOOLWINDOW = 0x00000080;
        public const int CS_DROPSHADOW = 0x00020000;

        public static bool SetWindowPos(IWin32Window window, IntPtr insertAfter, int x, int y, int width, int height, WindowPosFlags flags)
        {
            return SetWindowPos(window == null ? IntPtr.Zero : window.Handle, insertAfter, x, y, width, height, flags);
        }

        /// <summary>
        /// Moves, sizes, orders and shows the window as the flags say: HWND_TOPMOST and
        /// HWND_NOTOPMOST set a form's TopMost, HWND_TOP brings the window to the front.
        /// </summary>
        public static bool SetWindowPos(IntPtr handle, IntPtr insertAfter, int x, int y, int width, int height, WindowPosFlags flags)
        {
            Control control = Control.FromHandle(handle);
            if (control == null)
                return false;
            if ((flags & WindowPosFlags.SWP_NOZORDER) == 0)
            {
                Form form = control as Form;
                if (insertAfter == Constants.HWND_TOPMOST || insertAfter == Constants.HWND_NOTOPMOST)
                {
                    if (form != null)
                        form.TopMost = insertAfter == Constants.HWND_TOPMOST;
                }
                else if (insertAfter == Constants.HWND_TOP)
                    control.BringToFront();
            }
            if ((flags & WindowPosFlags.SWP_NOMOVE) == 0)
                control.Location = new Point(x, y);
            if ((flags & WindowPosFlags.SWP_NOSIZE) == 0)
                control.Size = new Size(width, height);
            if ((flags & WindowPosFlags.SWP_SHOWWINDOW) != 0)
                control.Visible = true;
            else if ((flags & WindowPosFlags.SWP_HIDEWINDOW) != 0)
                control.Visible = false;
            return true;
        }

        /// <summary>
        /// The window's rectangle on the screen; empty when no control owns the handle.
        /// </summary>
        public static RECT GetWindowRect(IntPtr handle)
        {
            RECT rect = new RECT();
            GetWindowRect(handle, ref rect);
            return rect;
        }

        public static bool GetWindowRect(IntPtr handle, ref RECT rect)
        {
            Control control = Control.FromHandle(handle);
            if (control == null)
                return false;
            rect = (RECT)(control.Parent == null ? control.Bounds : control.Parent.RectangleToScreen(control.Bounds));
            return true;
        }

        public static bool IsWindowVisible(IntPtr handle)
        {
            Control control = Control.FromHandle(handle);
            return control != null && control.Visible;
        }
    }
}
