/*
 * Declares the COM interface for scanning text with OpenScan, Read and CloseScan. Read returns a
 * piece of text together with its length.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("EBD73923-C190-45C1-91C5-0BC61A8AAB14"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextScanner
    {
        [PreserveSig]
        int OpenScan();
        /// <summary>
        /// The ref string with In and Out marshals as an LPWStr in both directions, and piLength
        /// carries the length separately.
        /// </summary>
        [PreserveSig]
        int Read([In, MarshalAs(UnmanagedType.LPWStr), Out] ref string ppszText, out int piLength);
        [PreserveSig]
        int CloseScan();
    }
}
