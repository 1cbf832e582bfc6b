// Stand-in for the vendor platform's native point and rectangle and its window-handle list
// (DevExpress.SolriNex.Win32), with the conversions the plug-in core (001) makes between them and
// System.Drawing's, and the client-to-screen mapping (and back) done by the Windows Forms control that owns
// the handle.
using System.Collections;
using System.Drawing;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Win32
{
    [StructLayout(LayoutKind.Sequential)]
    public struct POINT
    {
        public int X;
        public int Y;

        public POINT(int x, int y)
        {
            X = x;
            Y = y;
        }

        public static implicit operator Point(POINT point) { return new Point(point.X, point.Y); }
        public static implicit operator POINT(Point point) { return new POINT(point.X, point.Y); }

        /// <summary>
        /// This screen point in the window's client area; unchanged when no control of this process owns the
        /// window.
        /// </summary>
        public POINT ScreenToClient(System.Windows.Forms.IWin32Window window)
        {
            System.Windows.Forms.Control control = System.Windows.Forms.Control.FromHandle(window.Handle);
            return control == null ? this : (POINT)control.PointToClient((Point)this);
        }
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct RECT
    {
        public int Left;
        public int Top;
        public int Right;
        public int Bottom;

        public RECT(POINT location, Size size)
        {
            Left = location.X;
            Top = location.Y;
            Right = location.X + size.Width;
            Bottom = location.Y + size.Height;
        }

        public POINT TopLeft { get { return new POINT(Left, Top); } }
        public Size Size { get { return new Size(Right - Left, Bottom - Top); } }
        public int Width { get { return Right - Left; } }
        public int Height { get { return Bottom - Top; } }

        public Rectangle ToRectangle()
        {
            return Rectangle.FromLTRB(Left, Top, Right, Bottom);
        }

        public static explicit operator Rectangle(RECT rect)
        {
            return rect.ToRectangle();
        }

        public static explicit operator RECT(Rectangle rect)
        {
            RECT result;
            result.Left = rect.Left;
            result.Top = rect.Top;
            result.Right = rect.Right;
            result.Bottom = rect.Bottom;
            return result;
        }
    }

    /// <summary>
    /// A list of window handles.
    /// </summary>
    public class HwndCollection : CollectionBase
    {
        public int Add(HWND hwnd)
        {
            return InnerList.Add(hwnd);
        }
    }

    public static partial class NativeMethods
    {
        /// <summary>
        /// The point of the window's client area on the screen; unchanged when no control of this
        /// process owns the handle.
        /// </summary>
        public static POINT ClientToScreen(HWND hwnd, POINT point)
        {
            System.Windows.Forms.Control control = System.Windows.Forms.Control.FromHandle(hwnd.Handle);
            return control == null ? point : (POINT)control.PointToScreen((Point)point);
        }
    }
}
