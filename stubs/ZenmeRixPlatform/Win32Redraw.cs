// Stand-in for the vendor platform's window redraw call under 012's animations
// (DevExpress.SolriNex.Win32): the rectangle of the Windows Forms control that owns the window is
// invalidated and, when asked, painted at once.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Win32
{
    [Flags]
    public enum RedrawWindowFlags
    {
        Invalidate = 0x0001,
        InternalPaint = 0x0002,
        Erase = 0x0004,
        Validate = 0x0008,
        NoInternalPaint = 0x0010,
        NoErase = 0x0020,
        NoChildren = 0x0040,
        AllChildren = 0x0080,
        UpdateNow = 0x0100,
        EraseNow = 0x0200,
        Frame = 0x0400,
        NoFrame = 0x0800
    }

    public static partial class NativeMethods
    {
        /// <summary>False for a window no control of this process owns.</summary>
        public static bool RedrawWindow(HWND window, RECT rect, RedrawWindowFlags flags)
        {
            Control control = Control.FromHandle(window.Handle);
            if (control == null)
                return false;
            if ((flags & RedrawWindowFlags.Invalidate) != 0)
                control.Invalidate((Rectangle)rect, (flags & RedrawWindowFlags.AllChildren) != 0);
            if ((flags & RedrawWindowFlags.UpdateNow) != 0)
                control.Update();
            return true;
        }
    }
}
