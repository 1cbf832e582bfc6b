/*
 * Declares the COM interface for a single text marker. Through it a caller reads and sets the
 * marker's type, visual style and behavior flags, draws its glyph, gets its tip text and command
 * text, and runs its commands. Each method returns its HRESULT as an int.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("950122D9-1A51-43CA-8CED-B5D9E42DE1B5"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextMarker
    {
        /// <summary>
        /// GetType(out int) overloads object.GetType rather than hiding it, because the signatures
        /// differ, so a call with no argument still reaches object.GetType.
        /// </summary>
        [PreserveSig]
        int GetType(out int piMarkerType);
        [PreserveSig]
        int SetType([In] int iMarkerType);
        [PreserveSig]
        int GetVisualStyle(out MARKERVISUAL pdwFlags);
        [PreserveSig]
        int SetVisualStyle([In] MARKERVISUAL dwFlags);
        [PreserveSig]
        int Invalidate();
        [PreserveSig]
        int DrawGlyph([In] IntPtr hdc, [In] IntPtr pRect);
        [PreserveSig]
        int GetTipText([MarshalAs(UnmanagedType.BStr)] out string pbstrText);
        [PreserveSig]
        int UnadviseClient();
        [PreserveSig]
        int GetMarkerCommandInfo([In] int iItem, [MarshalAs(UnmanagedType.BStr)] out string pbstrText, out int pcmdf);
        [PreserveSig]
        int ExecMarkerCommand([In] int iItem);
        [PreserveSig]
        int GetBehavior(out MARKERBEHAVIORFLAGS pdwBehavior);
        [PreserveSig]
        int SetBehavior([In] MARKERBEHAVIORFLAGS dwBehavior);
        [PreserveSig]
        int GetPriorityIndex(out int piPriorityIndex);
    }
}
