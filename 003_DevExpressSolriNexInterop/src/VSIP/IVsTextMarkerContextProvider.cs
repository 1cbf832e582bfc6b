/*
 * Declares a COM interface with two methods. Each takes a reserved int and a context object passed
 * as a bare IUnknown pointer, and each returns its HRESULT as an int.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("F1671B6B-1090-4DFF-BBFD-133EB428BB6C"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextMarkerContextProvider
    {
        [PreserveSig]
        int UpdateContextForMarker(int reserved, [MarshalAs(UnmanagedType.IUnknown)] object context);
        [PreserveSig]
        int RemoveLastContext(int reserved, [MarshalAs(UnmanagedType.IUnknown)] object context);
    }
}
