/*
 * Declares the COM callback interface that receives text manager notifications: marker-type
 * registration, view registration and unregistration, and preference changes. Each method returns
 * void, so no result goes back to the caller, and preference data arrives as raw pointers.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.Interop.VSIP
{
    [Guid("B3175059-C6AA-4519-86C3-1FE594D26C35"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsTextManagerEvents
    {
        [PreserveSig]
        void OnRegisterMarkerType(int markerType);
        [PreserveSig]
        void OnRegisterView([MarshalAs(UnmanagedType.Interface)] IVsTextView view);
        [PreserveSig]
        void OnUnregisterView([MarshalAs(UnmanagedType.Interface)] IVsTextView view);
        [PreserveSig]
        void OnUserPreferencesChanged(IntPtr viewPrefs, IntPtr framePrefs, IntPtr langPrefs, IntPtr colorPrefs);
    }
}
