/*
 * Declares the running document table and its event interfaces for COM interop. Slots follow
 * declaration order, so a method can only be added after the last one, not inserted. A derived
 * interop interface does not take its base's slots, so each events interface redeclares every base
 * member with new, in order, before its own. Dropping one member would shift every later slot.
 */
using System;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Interop.VSIP
{
    /// <summary>
    /// The running document table, declared up to the event advise methods in native vtable order.
    /// Document cookies are passed as int, as RunningDocTableEventSink takes them.
    /// </summary>
    [Guid("A928AA21-EA77-47AC-8A07-355206C94BDD"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsRunningDocumentTable
    {
        /// <summary>
        /// pHier and punkDocData are raw interface pointers; pdwCookie receives the cookie that the
        /// other methods and the events use for the document.
        /// </summary>
        [PreserveSig]
        int RegisterAndLockDocument(_VSRDTFLAGS grfRDTLockType, [MarshalAs(UnmanagedType.LPWStr)] string pszMkDocument, IntPtr pHier, int itemid, IntPtr punkDocData, out int pdwCookie);
        /// <summary>
        /// A lock taken with a lock type is released by UnlockDocument with the same type and
        /// cookie.
        /// </summary>
        [PreserveSig]
        int LockDocument(_VSRDTFLAGS grfRDTLockType, int dwCookie);
        [PreserveSig]
        int UnlockDocument(_VSRDTFLAGS grfRDTLockType, int dwCookie);
        /// <summary>
        /// On success the out pointers are interface pointers that the caller must release, and the
        /// document is locked as dwRDTLockType says.
        /// </summary>
        [PreserveSig]
        int FindAndLockDocument(_VSRDTFLAGS dwRDTLockType, [MarshalAs(UnmanagedType.LPWStr)] string pszMkDocument, out IntPtr ppHier, out int pitemid, out IntPtr ppunkDocData, out int pdwCookie);
        [PreserveSig]
        int RenameDocument([MarshalAs(UnmanagedType.LPWStr)] string pszMkDocumentOld, [MarshalAs(UnmanagedType.LPWStr)] string pszMkDocumentNew, IntPtr pHier, int itemidNew);
        /// <summary>
        /// The sink is passed as IVsRunningDocTableEvents; a sink that also implements the later
        /// events interfaces can receive their extra callbacks, and pdwCookie is needed to
        /// unadvise.
        /// </summary>
        [PreserveSig]
        int AdviseRunningDocTableEvents([MarshalAs(UnmanagedType.Interface)] IVsRunningDocTableEvents pSink, out uint pdwCookie);
        [PreserveSig]
        int UnadviseRunningDocTableEvents(uint dwCookie);
    }

    [Guid("BEA6BB4F-A905-49CA-A216-202DF370E07E"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsRunningDocTableEvents
    {
        /// <summary>
        /// The remaining counts are the document's read and edit locks after this first lock.
        /// </summary>
        [PreserveSig]
        int OnAfterFirstDocumentLock(int docCookie, _VSRDTFLAGS dwRDTLockType, int dwReadLocksRemaining, int dwEditLocksRemaining);
        /// <summary>
        /// Called before the last lock of the given type goes; the counts tell which locks remain.
        /// </summary>
        [PreserveSig]
        int OnBeforeLastDocumentUnlock(int docCookie, _VSRDTFLAGS dwRDTLockType, int dwReadLocksRemaining, int dwEditLocksRemaining);
        [PreserveSig]
        int OnAfterSave(int docCookie);
        /// <summary>
        /// grfAttribs is a set of __VSRDTATTRIB bits, one for each attribute that changed.
        /// </summary>
        [PreserveSig]
        int OnAfterAttributeChange(int docCookie, __VSRDTATTRIB grfAttribs);
        /// <summary>
        /// fFirstShow is marshalled as a four-byte Win32 BOOL.
        /// </summary>
        [PreserveSig]
        int OnBeforeDocumentWindowShow(int docCookie, [MarshalAs(UnmanagedType.Bool)] bool fFirstShow, [MarshalAs(UnmanagedType.Interface)] IVsWindowFrame pFrame);
        [PreserveSig]
        int OnAfterDocumentWindowHide(int docCookie, [MarshalAs(UnmanagedType.Interface)] IVsWindowFrame pFrame);
    }

    /// <summary>
    /// Repeats the base members in order before its own, as the other derived interfaces here do.
    /// </summary>
    [Guid("15C7826F-443C-406D-98F8-55F6260669EC"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsRunningDocTableEvents2 : IVsRunningDocTableEvents
    {
        /// <summary>
        /// These keep the signatures and order of IVsRunningDocTableEvents, so they take the first
        /// slots.
        /// </summary>
        [PreserveSig]
        new int OnAfterFirstDocumentLock(int docCookie, _VSRDTFLAGS dwRDTLockType, int dwReadLocksRemaining, int dwEditLocksRemaining);
        [PreserveSig]
        new int OnBeforeLastDocumentUnlock(int docCookie, _VSRDTFLAGS dwRDTLockType, int dwReadLocksRemaining, int dwEditLocksRemaining);
        [PreserveSig]
        new int OnAfterSave(int docCookie);
        [PreserveSig]
        new int OnAfterAttributeChange(int docCookie, __VSRDTATTRIB grfAttribs);
        [PreserveSig]
        new int OnBeforeDocumentWindowShow(int docCookie, [MarshalAs(UnmanagedType.Bool)] bool fFirstShow, [MarshalAs(UnmanagedType.Interface)] IVsWindowFrame pFrame);
        [PreserveSig]
        new int OnAfterDocumentWindowHide(int docCookie, [MarshalAs(UnmanagedType.Interface)] IVsWindowFrame pFrame);
        /// <summary>
        /// Carries the old and new hierarchy, item and moniker, so a handler sees where the
        /// document was and where it is now.
        /// </summary>
        [PreserveSig]
        int OnAfterAttributeChangeEx(int docCookie, __VSRDTATTRIB grfAttribs, IntPtr pHierOld, int itemidOld, [MarshalAs(UnmanagedType.LPWStr)] string pszMkDocumentOld, IntPtr pHierNew, int itemidNew, [MarshalAs(UnmanagedType.LPWStr)] string pszMkDocumentNew);
    }

    [Guid("376ED667-F576-458F-B991-2CFD3EBC7B08"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsRunningDocTableEvents3 : IVsRunningDocTableEvents2
    {
        [PreserveSig]
        new int OnAfterFirstDocumentLock(int docCookie, _VSRDTFLAGS dwRDTLockType, int dwReadLocksRemaining, int dwEditLocksRemaining);
        [PreserveSig]
        new int OnBeforeLastDocumentUnlock(int docCookie, _VSRDTFLAGS dwRDTLockType, int dwReadLocksRemaining, int dwEditLocksRemaining);
        [PreserveSig]
        new int OnAfterSave(int docCookie);
        [PreserveSig]
        new int OnAfterAttributeChange(int docCookie, __VSRDTATTRIB grfAttribs);
        [PreserveSig]
        new int OnBeforeDocumentWindowShow(int docCookie, [MarshalAs(UnmanagedType.Bool)] bool fFirstShow, [MarshalAs(UnmanagedType.Interface)] IVsWindowFrame pFrame);
        [PreserveSig]
        new int OnAfterDocumentWindowHide(int docCookie, [MarshalAs(UnmanagedType.Interface)] IVsWindowFrame pFrame);
        /// <summary>
        /// Repeats the Ex callback of IVsRunningDocTableEvents2 so that OnBeforeSave takes the slot
        /// after it.
        /// </summary>
        [PreserveSig]
        new int OnAfterAttributeChangeEx(int docCookie, __VSRDTATTRIB grfAttribs, IntPtr pHierOld, int itemidOld, [MarshalAs(UnmanagedType.LPWStr)] string pszMkDocumentOld, IntPtr pHierNew, int itemidNew, [MarshalAs(UnmanagedType.LPWStr)] string pszMkDocumentNew);
        /// <summary>
        /// A sink receives this callback only through IVsRunningDocTableEvents3.
        /// </summary>
        [PreserveSig]
        int OnBeforeSave(int docCookie);
    }
}
