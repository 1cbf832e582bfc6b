// Stand-in for the vendor platform's GDI device-context wrappers under the plug-in core
// (DevExpress.SolriNex.Win32): there is no GDI here, so a device context handle names a bitmap
// kept by this class, as a region handle names a region. A window's context holds what the
// Windows Forms control that owns the window draws; a memory context holds the bitmap selected
// into it; a bitmap handle names a bitmap made for a context.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Win32
{
    public static class DeviceContexts
    {
        static readonly Dictionary<IntPtr, Bitmap> _Bitmaps = new Dictionary<IntPtr, Bitmap>();
        static readonly Dictionary<IntPtr, IntPtr> _Selected = new Dictionary<IntPtr, IntPtr>();
        static int _LastHandle;

        static IntPtr Add(Bitmap bitmap)
        {
            IntPtr handle = new IntPtr(++_LastHandle);
            _Bitmaps.Add(handle, bitmap);
            return handle;
        }

        static HDC NewContext(Bitmap bitmap)
        {
            HDC dc = new HDC(new IntPtr(++_LastHandle));
            _Selected[dc.Handle] = Add(bitmap);
            return dc;
        }

        internal static Bitmap BitmapOf(HDC dc)
        {
            IntPtr bitmap;
            return _Selected.TryGetValue(dc.Handle, out bitmap) ? _Bitmaps[bitmap] : null;
        }

        /// <summary>A context holding what the window's control draws (nothing for a window no control owns).</summary>
        public static HDC GetWindowDC(this HWND window)
        {
            Control control = Control.FromHandle(window.Handle);
            Bitmap bitmap = new Bitmap(Math.Max(1, control == null ? 1 : control.Width), Math.Max(1, control == null ? 1 : control.Height));
            if (control != null)
                control.DrawToBitmap(bitmap, new Rectangle(Point.Empty, bitmap.Size));
            return NewContext(bitmap);
        }

        public static HDC CreateCompatible(this HDC dc)
        {
            return NewContext(new Bitmap(1, 1));
        }

        public static IntPtr CreateCompatibleBitmap(this HDC dc, Rectangle rect)
        {
            return rect.Width <= 0 || rect.Height <= 0 ? IntPtr.Zero : Add(new Bitmap(rect.Width, rect.Height));
        }

        /// <summary>Selects the bitmap into the context; gives the one selected before.</summary>
        public static IntPtr SelectObject(this HDC dc, IntPtr bitmap)
        {
            IntPtr previous;
            _Selected.TryGetValue(dc.Handle, out previous);
            if (_Bitmaps.ContainsKey(bitmap))
                _Selected[dc.Handle] = bitmap;
            return previous;
        }

        /// <summary>Copies the part of the source at the location into the rectangle of this context's bitmap.</summary>
        public static bool BitBlt(this HDC dc, Rectangle destination, HDC source, Point sourceLocation)
        {
            Bitmap target = BitmapOf(dc), from = BitmapOf(source);
            if (target == null || from == null)
                return false;
            using (Graphics g = Graphics.FromImage(target))
                g.DrawImage(from, destination, new Rectangle(sourceLocation, destination.Size), GraphicsUnit.Pixel);
            return true;
        }

        internal static bool DeleteBitmap(IntPtr bitmap)
        {
            Bitmap image;
            if (!_Bitmaps.TryGetValue(bitmap, out image))
                return false;
            _Bitmaps.Remove(bitmap);
            image.Dispose();
            return true;
        }

        internal static bool DeleteContext(HDC dc)
        {
            IntPtr bitmap;
            if (!_Selected.TryGetValue(dc.Handle, out bitmap))
                return false;
            _Selected.Remove(dc.Handle);
            return true;
        }
    }

    public static partial class NativeMethods
    {
        public static bool DeleteObject(IntPtr bitmap)
        {
            return DeviceContexts.DeleteBitmap(bitmap);
        }

        public static bool DeleteDC(HDC dc)
        {
            return DeviceContexts.DeleteContext(dc);
        }

        public static bool ReleaseDC(HWND window, HDC dc)
        {
            return DeviceContexts.DeleteContext(dc);
        }
    }
}
