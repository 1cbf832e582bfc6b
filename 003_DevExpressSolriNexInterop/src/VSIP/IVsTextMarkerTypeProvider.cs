/*
 * Declares a COM interface that looks up a package-defined marker type by its GUID, passed by
 * reference, and returns it as an interface pointer.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("7EF86CFD-D561-4BA5-9F38-C1BFF588E3AC"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextMarkerTypeProvider
    {
        [PreserveSig]
        int GetTextMarkerType(ref Guid marker, [MarshalAs(UnmanagedType.Interface)] out IVsPackageDefinedTextMarkerType markerType);
    }
}
