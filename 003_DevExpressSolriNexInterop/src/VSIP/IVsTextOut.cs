/*
 * Declares the COM interface for measuring and drawing text on a device context. Both methods take
 * an explicit character count and return their HRESULT as an int.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.OLE.Interop;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("2BD8D42F-5BC5-4B7F-AB50-FE9310F2FE53"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextOut
    {
        /// <summary>
        /// SizeParamIndex = 1 ties the char array to cch, so cch is the count the native side uses
        /// and must not exceed pText.Length.
        /// </summary>
        [PreserveSig]
        int VsGetTextExtent([In] IntPtr hdc, [In] int cch, [In, MarshalAs(UnmanagedType.LPArray, SizeParamIndex = 1)] char[] pText, [MarshalAs(UnmanagedType.LPArray), Out] SIZE[] pSize);
        [PreserveSig]
        int VsTextOut([In] IntPtr hdc, [In] int cch, [In, MarshalAs(UnmanagedType.LPArray, SizeParamIndex = 1)] char[] pText, [In] uint grfETO, [In] int x, [In] int y, [In, MarshalAs(UnmanagedType.LPArray)] RECT[] prc);
    }
}
