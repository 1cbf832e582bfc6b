/*
 * Declares a COM interface with one method that returns the foreground and background colors for a
 * marker type as raw uint values.
 */
using System;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("93373F76-DF07-46DB-9415-1772069F60A4"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextMarkerColorSet
    {
        [PreserveSig]
        int GetMarkerColors(int markerType, out uint foreground, out uint background);
    }
}
