/*
 * Declares the COM interface for handling a drop on a marker glyph. It draws a candidate outline,
 * then answers a query or performs a drop at a given view, buffer, line and index. The result of
 * each comes back as CUSTOM_DROP_HANDLER_FLAGS.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.OLE.Interop;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("1E220776-3C20-46E9-A691-DE549C295E26"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextMarkerGlyphDropHandler
    {
        /// <summary>
        /// RECT comes from the OLE interop library, and the LPArray is passed as a pointer to its
        /// first element. The colour arrives as a raw uint.
        /// </summary>
        [PreserveSig]
        int DrawCandidateOutlineGlyph([In] uint dwReserved, [In] IntPtr hdc, [In, MarshalAs(UnmanagedType.LPArray)] RECT[] pRect, [In] uint clrref);
        /// <summary>
        /// QueryDropLocation and DropAtLocation take identical arguments, so the same line and
        /// index can be queried first and then dropped at.
        /// </summary>
        [PreserveSig]
        int QueryDropLocation(int reserved, [MarshalAs(UnmanagedType.Interface)] IVsTextView view, [MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer, int line, int index, out CUSTOM_DROP_HANDLER_FLAGS dropResult);
        [PreserveSig]
        int DropAtLocation(int reserved, [MarshalAs(UnmanagedType.Interface)] IVsTextView view, [MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer, int line, int index, out CUSTOM_DROP_HANDLER_FLAGS dropResult);
    }
}
