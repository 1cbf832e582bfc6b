/*
 * Declares the COM interface that managed code uses to call the host's text manager. It covers
 * registering and enumerating views and buffers, looking up marker types, reading and writing user
 * preferences, navigating to a position, and querying source-control state and file-change
 * tracking. The interface derives from IUnknown, so the runtime dispatches each call by vtable
 * slot. The members must keep exactly this order and count, because adding, removing or moving one
 * shifts every later slot. Each member is marked PreserveSig and returns the raw HRESULT as an int
 * instead of throwing, so callers must check that value themselves.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.OLE.Interop;
namespace DevExpress.SolriNex.Interop.VSIP
{
    /// <summary>
    /// The GUID is the interface ID the runtime passes to QueryInterface, so it must match the
    /// native definition exactly. InterfaceIsIUnknown means no IDispatch slots come before these
    /// methods.
    /// </summary>
    [Guid("909F83E3-B3FC-4BBF-8820-64378744B39B"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextManager
    {
        [PreserveSig]
        int RegisterView([MarshalAs(UnmanagedType.Interface)] IVsTextView view, [MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer);
        [PreserveSig]
        int UnregisterView([MarshalAs(UnmanagedType.Interface)] IVsTextView view);
        [PreserveSig]
        int EnumViews([MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer, [MarshalAs(UnmanagedType.Interface)] out IVsEnumTextViews textViewEnum);
        [PreserveSig]
        int CreateSelectionAction([MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer, [MarshalAs(UnmanagedType.Interface)] out IVsTextSelectionAction action);
        [PreserveSig]
        int MapFilenameToLanguageSID(string fileName, out Guid languageServiceId);
        [PreserveSig]
        int GetRegisteredMarkerTypeID(ref Guid markerGuid, out int markerTypeId);
        [PreserveSig]
        int GetMarkerTypeInterface(int markerTypeId, [MarshalAs(UnmanagedType.Interface)] out IVsTextMarkerType markerType);
        [PreserveSig]
        int GetMarkerTypeCount(out int count);
        [PreserveSig]
        int GetActiveView([In, MarshalAs(UnmanagedType.Bool)] bool fMustHaveFocus, [In, MarshalAs(UnmanagedType.Interface)] IVsTextBuffer pBuffer, [MarshalAs(UnmanagedType.Interface)] out IVsTextView ppView);
        [PreserveSig]
        int GetUserPreferences(IntPtr VIEWPREFERENCES, IntPtr FRAMEPREFERENCES, IntPtr LANGPREFERENCES, IntPtr FONTCOLORPREFERENCES);
        [PreserveSig]
        int SetUserPreferences(IntPtr VIEWPREFERENCES, IntPtr FRAMEPREFERENCES, IntPtr LANGPREFERENCES, IntPtr FONTCOLORPREFERENCES);
        [PreserveSig]
        int SetFileChangeAdvise(string fileName, [MarshalAs(UnmanagedType.Bool)] bool start);
        [PreserveSig]
        int SuspendFileChangeAdvise(string fileName, [MarshalAs(UnmanagedType.Bool)] bool suspend);
        [PreserveSig]
        int NavigateToPosition([MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer, ref Guid docViewType, int position, int length);
        [PreserveSig]
        int NavigateToLineAndColumn([MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer, ref Guid docViewType, int startLine, int startIndex, int endLine, int endIndex);
        [PreserveSig]
        int GetBufferSccStatus([MarshalAs(UnmanagedType.Interface)] IVsUserData bufferData, [MarshalAs(UnmanagedType.Bool)] out bool nonEditable);
        [PreserveSig]
        int RegisterBuffer([MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer);
        [PreserveSig]
        int UnregisterBuffer([MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer);
        [PreserveSig]
        int EnumBuffers([MarshalAs(UnmanagedType.Interface)] out IVsEnumTextBuffers textBufferEnum);
        [PreserveSig]
        int GetPerLanguagePreferences(out LANGPREFERENCES preferences);
        [PreserveSig]
        int SetPerLanguagePreferences(ref LANGPREFERENCES preferences);
        [PreserveSig]
        int AttemptToCheckOutBufferFromScc([MarshalAs(UnmanagedType.Interface)] IVsUserData bufferData, [MarshalAs(UnmanagedType.Bool)] out bool checkoutSucceeded);
        [PreserveSig]
        int GetShortcutManager([MarshalAs(UnmanagedType.Interface)] out IVsShortcutManager shortcutManager);
        [PreserveSig]
        int RegisterIndependentView([MarshalAs(UnmanagedType.IUnknown)] object view, [MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer);
        [PreserveSig]
        int UnregisterIndependentView([MarshalAs(UnmanagedType.IUnknown)] object view, [MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer);
        [PreserveSig]
        int IgnoreNextFileChange([MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer);
        [PreserveSig]
        int AdjustFileChangeIgnoreCount([MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer, [MarshalAs(UnmanagedType.Bool)] bool ignore);
        [PreserveSig]
        int GetBufferSccStatus2(string fileName, [MarshalAs(UnmanagedType.Bool)] out bool nonEditable, out int statusFlags);
        [PreserveSig]
        int AttemptToCheckOutBufferFromScc2(string fileName, [MarshalAs(UnmanagedType.Bool)] out bool checkoutSucceeded, out int statusFlags);
        [PreserveSig]
        int EnumLanguageServices([MarshalAs(UnmanagedType.Interface)] out IVsEnumGUID guidEnum);
        [PreserveSig]
        int EnumIndependentViews([MarshalAs(UnmanagedType.Interface)] IVsTextBuffer buffer, [MarshalAs(UnmanagedType.Interface)] out IVsEnumIndependentViews viewEnum);
    }
}
