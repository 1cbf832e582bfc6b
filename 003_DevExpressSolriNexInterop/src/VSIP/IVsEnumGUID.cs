using System;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Interop.VSIP
{
    /// <summary>
    /// Enumerates GUIDs, such as the registered language services. Members are in vtable order.
    /// </summary>
    [Guid("C7A919CC-79C5-43D7-9B1E-B22E459F6557"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsEnumGUID
    {
        [PreserveSig]
        int Next([In] uint celt, [Out, MarshalAs(UnmanagedType.LPArray, SizeParamIndex = 0)] Guid[] rgelt, out uint pceltFetched);
        [PreserveSig]
        int Skip([In] uint celt);
        [PreserveSig]
        int Reset();
        [PreserveSig]
        int Clone([MarshalAs(UnmanagedType.Interface)] out IVsEnumGUID ppEnum);
        [PreserveSig]
        int GetCount(out uint pceltCount);
    }
}
