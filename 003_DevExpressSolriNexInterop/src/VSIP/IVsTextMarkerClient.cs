/*
 * Declares the COM callback interface that a marker's client implements, with notifications for
 * invalidation, buffer save, buffer close, span reload and marker changes, plus tip-text and
 * command queries.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("B1938F1B-D7A9-42F8-9960-D009027B3D2E"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextMarkerClient
    {
        [PreserveSig]
        void MarkerInvalidated();
        /// <summary>
        /// The tip text is returned by filling the Out array rather than through an out parameter,
        /// so an implementation writes an element into the array instead of reassigning the
        /// argument.
        /// </summary>
        [PreserveSig]
        int GetTipText([In, MarshalAs(UnmanagedType.Interface)] IVsTextMarker pMarker, [MarshalAs(UnmanagedType.LPArray), Out] string[] pbstrText);
        [PreserveSig]
        void OnBufferSave([In, MarshalAs(UnmanagedType.LPWStr)] string pszFileName);
        [PreserveSig]
        void OnBeforeBufferClose();
        /// <summary>
        /// The command text and command flags both come back through Out arrays, with the flags as
        /// uint values.
        /// </summary>
        [PreserveSig]
        int GetMarkerCommandInfo([In, MarshalAs(UnmanagedType.Interface)] IVsTextMarker pMarker, [In] int iItem, [MarshalAs(UnmanagedType.LPArray), Out] string[] pbstrText, [MarshalAs(UnmanagedType.LPArray), Out] uint[] pcmdf);
        [PreserveSig]
        int ExecMarkerCommand([In, MarshalAs(UnmanagedType.Interface)] IVsTextMarker pMarker, [In] int iItem);
        [PreserveSig]
        void OnAfterSpanReload();
        [PreserveSig]
        int OnAfterMarkerChange([In, MarshalAs(UnmanagedType.Interface)] IVsTextMarker pMarker);
    }
}
