/*
 * Declares the COM interface that describes a marker type. It returns the type's visual style,
 * default colors and line style, behavior flags, priority and display name, and it draws the
 * type's glyph.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("8C4A2B6E-6377-4C71-9940-FBA1BE6EDD6F"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextMarkerType
    {
        [PreserveSig]
        int GetVisualStyle(out MARKERVISUAL pdwVisualFlags);
        [PreserveSig]
        int GetDefaultColors(out COLORINDEX piForeground, out COLORINDEX piBackground);
        [PreserveSig]
        int GetDefaultLineStyle(out COLORINDEX piLineColor, out LINESTYLE piLineIndex);
        [PreserveSig]
        int DrawGlyph([In] IntPtr hdc, [In] IntPtr pRect);
        [PreserveSig]
        int GetBehaviorFlags(out MARKERBEHAVIORFLAGS pdwFlags);
        [PreserveSig]
        int GetPriorityIndex(out int piPriorityIndex);
        [PreserveSig]
        int GetDisplayName([MarshalAs(UnmanagedType.BStr)] out string pbstrName);
        /// <summary>
        /// DrawGlyphEx extends DrawGlyph with drawing flags and the line height, passing the same
        /// raw hdc and rectangle pointers.
        /// </summary>
        [PreserveSig]
        int DrawGlyphEx([In] GLYPHDRAWFLAGS dwFlags, [In] IntPtr hdc, [In] IntPtr pRect, [In] int iLineHeight);
    }
}
