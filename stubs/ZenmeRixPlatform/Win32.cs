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
    }
}

namespace DevExpress.ZenmeRix.Win32
{
    public sealed class HResult
    {
        public static bool Failed(int hr)
        {
            return hr < 0;
        }
    }
}
