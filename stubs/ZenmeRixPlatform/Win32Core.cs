// Stand-in for more of the vendor platform's Win32 wrappers under the plug-in core (001): the
// window messages, hit-test codes and scroll bars it tells apart (their Win32 values) and a device
// context handle; copying a block of pixels between two device contexts (BitBlt, which Mono serves
// from libgdiplus for the device contexts of its Graphics).
using System;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Win32
{
    public enum WindowMessage
    {
        WM_NULL = 0x0000,
        Destroy = 0x0002,
        WM_MOUSEACTIVATE = 0x0021,
        WM_NCHITTEST = 0x0084,
        DestroyClipboard = 0x0307,
        DrawClipboard = 0x0308,
        ChangeCBChain = 0x030D
    }

    public enum HitTestCode
    {
        HTNOWHERE = 0
    }

    public enum ScrollBarConstants
    {
        SB_HORZ = 0,
        SB_VERT = 1,
        SB_BOTH = 3
    }

    /// <summary>
    /// A native device context handle.
    /// </summary>
    public struct HDC
    {
        private readonly IntPtr _Handle;

        public HDC(IntPtr handle)
        {
            _Handle = handle;
        }

        public static explicit operator HDC(IntPtr handle)
        {
            return new HDC(handle);
        }

        public IntPtr Handle
        {
            get { return _Handle; }
        }
    }

    public static partial class NativeMethods
    {
        const uint SRCCOPY = 0x00CC0020;

        [DllImport("gdi32.dll", EntryPoint = "BitBlt")]
        static extern bool BitBlt(IntPtr hdcDest, int xDest, int yDest, int width, int height, IntPtr hdcSrc, int xSrc, int ySrc, uint rop);

        /// <summary>
        /// Copies the block of the source's pixels at (xSrc, ySrc) to (xDest, yDest) of the destination.
        /// </summary>
        public static bool BitBlt(HDC hdcDest, int xDest, int yDest, int width, int height, HDC hdcSrc, int xSrc, int ySrc)
        {
            return BitBlt(hdcDest.Handle, xDest, yDest, width, height, hdcSrc.Handle, xSrc, ySrc, SRCCOPY);
        }
    }
}
