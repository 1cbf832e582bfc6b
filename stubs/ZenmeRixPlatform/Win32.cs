// Stand-in for the vendor platform's Win32 wrappers (HRESULT checks and window handles), with the
// members the tooling libraries call.
using System;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Win32
{
    /// <summary>
    /// COM result codes: a negative code is a failure.
    /// </summary>
    public struct HRESULT
    {
        public const int S_OK = 0;

        public static bool Succeeded(int hr)
        {
            return hr >= 0;
        }

        public static bool Failed(int hr)
        {
            return hr < 0;
        }

        private readonly int _Value;

        private HRESULT(int value)
        {
            _Value = value;
        }

        public static explicit operator HRESULT(int hr)
        {
            return new HRESULT(hr);
        }

        public bool IsOK
        {
            get { return Succeeded(_Value); }
        }

        public bool IsError
        {
            get { return Failed(_Value); }
        }

        /// <summary>Throws the exception the failure code stands for; a success code does nothing.</summary>
        public void ThrowOnError()
        {
            ThrowOnError(_Value);
        }

        public static void ThrowOnError(int hr)
        {
            if (Failed(hr))
                System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(hr);
        }
    }

    /// <summary>
    /// A native window handle, usable as the owner of a dialog.
    /// </summary>
    public struct HWND : IWin32Window
    {
        private readonly IntPtr _Handle;

        public HWND(IntPtr handle)
        {
            _Handle = handle;
        }

        public IntPtr Handle
        {
            get { return _Handle; }
        }

        public static readonly HWND Empty = new HWND(IntPtr.Zero);

        public bool IsEmpty
        {
            get { return _Handle == IntPtr.Zero; }
        }

        /// <summary>
        /// The client area of the Windows Forms control that owns the handle (empty for none).
        /// </summary>
        public RECT ClientRect
        {
            get
            {
                System.Windows.Forms.Control control = System.Windows.Forms.Control.FromHandle(_Handle);
                return control == null ? new RECT() : (RECT)control.ClientRectangle;
            }
        }

        /// <summary>
        /// The window's bounds on the screen: those of the Windows Forms control that owns the
        /// handle (empty for none).
        /// </summary>
        public System.Drawing.Rectangle WindowRect
        {
            get
            {
                System.Windows.Forms.Control control = System.Windows.Forms.Control.FromHandle(_Handle);
                return control == null ? System.Drawing.Rectangle.Empty : control.RectangleToScreen(new System.Drawing.Rectangle(System.Drawing.Point.Empty, control.Size));
            }
        }

        /// <summary>
        /// The window's class: here the type name of the Windows Forms control that owns the
        /// handle, empty for a handle no control of this process owns.
        /// </summary>
        public string ClassName
        {
            get
            {
                System.Windows.Forms.Control control = System.Windows.Forms.Control.FromHandle(_Handle);
                return control == null ? string.Empty : control.GetType().Name;
            }
        }

        /// <summary>Whether the Windows Forms control that owns the handle is shown (false for none).</summary>
        public bool IsVisible
        {
            get
            {
                System.Windows.Forms.Control control = System.Windows.Forms.Control.FromHandle(_Handle);
                return control != null && control.Visible;
            }
        }

        public int ToInt32() { return _Handle.ToInt32(); }
        public static explicit operator HWND(IntPtr handle) { return new HWND(handle); }
        public static implicit operator IntPtr(HWND hwnd) { return hwnd._Handle; }
        public static bool operator ==(HWND a, HWND b) { return a._Handle == b._Handle; }
        public static bool operator !=(HWND a, HWND b) { return a._Handle != b._Handle; }
        public override bool Equals(object obj) { return obj is HWND && ((HWND)obj)._Handle == _Handle; }
        public override int GetHashCode() { return _Handle.GetHashCode(); }
    }
}

namespace DevExpress.ZenmeRix.Win32
{
    public sealed class HResult
    {
        public const int S_OK = 0;
        public const int OK = S_OK;
        public const int NOTIMPL = unchecked((int)0x80004001);

        public static bool Failed(int hr)
        {
            return hr < 0;
        }

        public static bool Succeeded(int hr)
        {
            return hr >= 0;
        }

        /// <summary>
        /// The code as the log shows it: its name where it is one of the codes above, else its hex
        /// value.
        /// </summary>
        public static string GetDisplayName(int hr)
        {
            if (hr == S_OK)
                return "S_OK";
            if (hr == NOTIMPL)
                return "E_NOTIMPL";
            return "0x" + hr.ToString("X8");
        }
    }
}
