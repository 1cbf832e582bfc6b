// Stand-in for the vendor platform's Win32 calls (DevExpress.SolriNex.Win32) that 001's views, caret
// services and clipboard monitor make: the system caret hidden and shown (a hide count, as Win32 keeps
// one), the clipboard viewer chain (kept in this process: the head of the chain and who follows whom),
// a message sent to a window (handed to the window procedure of the NativeWindow or control that owns
// the handle) and the popup menu's tracking flags. There is no user32 here and no native menu loop: a
// tracked popup menu chooses nothing.
using System;
using System.Reflection;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Win32
{
    [Flags]
    public enum TrackPopupMenuConstants
    {
        TPM_LEFTALIGN = 0x0000,
        TPM_RETURNCMD = 0x0100,
        TPM_NONOTIFY = 0x0080
    }

    public static partial class NativeMethods
    {
        static int _CaretHideCount;
        static HWND _ClipboardViewer = HWND.Empty;

        /// <summary>
        /// Each HideCaret needs its ShowCaret before the caret shows again.
        /// </summary>
        public static bool HideCaret()
        {
            _CaretHideCount++;
            return true;
        }

        public static bool ShowCaret()
        {
            if (_CaretHideCount == 0)
                return false;
            _CaretHideCount--;
            return true;
        }

        /// <summary>
        /// The window becomes the head of the clipboard viewer chain; the viewer that was the head before.
        /// </summary>
        public static HWND SetClipboardViewer(IWin32Window window)
        {
            HWND next = _ClipboardViewer;
            _ClipboardViewer = new HWND(window.Handle);
            return next;
        }

        /// <summary>
        /// Takes the window out of the chain: where it was the head, the window that followed it is now.
        /// </summary>
        public static bool ChangeClipboardChain(IWin32Window window, HWND next)
        {
            if (_ClipboardViewer.Handle == window.Handle)
                _ClipboardViewer = next;
            return true;
        }

        /// <summary>
        /// No native menu loop runs here: nothing is chosen (0).
        /// </summary>
        public static int TrackPopupMenuEx(IntPtr menu, TrackPopupMenuConstants flags, int x, int y, HWND owner, IntPtr parameters)
        {
            return 0;
        }

        /// <summary>
        /// Hands the message to the window procedure of the window that owns the handle; its result, zero for a
        /// handle no window of this process owns.
        /// </summary>
        public static IntPtr SendMessage(this HWND window, WindowMessage message, IntPtr wParam, IntPtr lParam)
        {
            object target = NativeWindow.FromHandle(window.Handle);
            if (target == null)
                target = Control.FromHandle(window.Handle);
            if (target == null)
                return IntPtr.Zero;
            Message m = Message.Create(window.Handle, (int)message, wParam, lParam);
            object[] args = new object[] { m };
            target.GetType().InvokeMember("WndProc", BindingFlags.InvokeMethod | BindingFlags.NonPublic | BindingFlags.Instance, null, target, args);
            return ((Message)args[0]).Result;
        }

        /// <summary>
        /// The message is handled at once here, so the timeout never runs out.
        /// </summary>
        public static IntPtr SendMessageTimeout(this HWND window, WindowMessage message, IntPtr wParam, IntPtr lParam, int timeout)
        {
            return SendMessage(window, message, wParam, lParam);
        }
    }
}
