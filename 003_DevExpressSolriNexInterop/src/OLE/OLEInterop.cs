/*
 * Declares OLE interfaces for calls through COM interop. With InterfaceIsIUnknown, each method
 * takes the vtable slot of its place after the IUnknown methods, so members must keep their order.
 * PreserveSig returns the HRESULT as an int instead of throwing, so callers must test it. Undo
 * units cross as raw interface pointers, which the caller produces and releases.
 */
using System;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Interop.OLE
{
    // OLE interfaces as this library calls them: methods keep the native vtable order and return
    // their HRESULT. The ones only passed around are declared by their identifier alone.

    [Guid("6D5140C1-7436-11CE-8034-00AA006009FA"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IServiceProvider
    {
        /// <summary>
        /// On success ppvObject holds an interface pointer that the caller owns and must wrap or
        /// release.
        /// </summary>
        [PreserveSig]
        int QueryService([In] ref Guid guidService, [In] ref Guid riid, out IntPtr ppvObject);
    }

    [Guid("B196B284-BAB4-101A-B69C-00AA00341D07"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IConnectionPointContainer
    {
        [PreserveSig]
        int EnumConnectionPoints(out IntPtr ppEnum);
        /// <summary>
        /// riid names the event interface; a failing HRESULT comes with a null ppCP.
        /// </summary>
        [PreserveSig]
        int FindConnectionPoint([In] ref Guid riid, [MarshalAs(UnmanagedType.Interface)] out IConnectionPoint ppCP);
    }

    [Guid("B196B286-BAB4-101A-B69C-00AA00341D07"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IConnectionPoint
    {
        [PreserveSig]
        int GetConnectionInterface(out Guid pIID);
        [PreserveSig]
        int GetConnectionPointContainer([MarshalAs(UnmanagedType.Interface)] out IConnectionPointContainer ppCPC);
        /// <summary>
        /// The cookie returned here is the only handle Unadvise accepts, which is why EventSink
        /// keeps it.
        /// </summary>
        [PreserveSig]
        int Advise([In, MarshalAs(UnmanagedType.IUnknown)] object pUnkSink, out uint pdwCookie);
        [PreserveSig]
        int Unadvise([In] uint dwCookie);
    }

    /// <summary>
    /// Guids.IID_IOleCommandTarget reads this GUID attribute, so the attribute must stay correct
    /// even though the interface has no members.
    /// </summary>
    [Guid("B722BCCB-4E68-101B-A2BC-00AA00404770"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IOleCommandTarget { }

    [Guid("0000010E-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IDataObject { }

    /// <summary>
    /// The host's undo manager: units are passed as their interface pointers.
    /// </summary>
    [Guid("D001F200-EF97-11CE-9BC9-00AA00608E01"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IOleUndoManager
    {
        [PreserveSig]
        int Open([In] IntPtr parentUnit);
        /// <summary>
        /// A nonzero commit keeps the closed parent and its units and zero discards them, as
        /// MsOleParentUndoUnitImpl.Close does for nested parents.
        /// </summary>
        [PreserveSig]
        int Close([In] IntPtr parentUnit, [In] int commit);
        /// <summary>
        /// While a parent is open, the unit goes into that parent rather than onto the undo stack.
        /// </summary>
        [PreserveSig]
        int Add([In] IntPtr unit);
        [PreserveSig]
        int GetOpenParentState(out uint state);
        [PreserveSig]
        int DiscardFrom([In] IntPtr unit);
        [PreserveSig]
        int UndoTo([In] IntPtr unit);
        [PreserveSig]
        int RedoTo([In] IntPtr unit);
        /// <summary>
        /// The enumerator yields units from the top of the stack, newest first.
        /// </summary>
        [PreserveSig]
        int EnumUndoable([MarshalAs(UnmanagedType.Interface)] out IEnumOleUndoUnits ppEnum);
        [PreserveSig]
        int EnumRedoable([MarshalAs(UnmanagedType.Interface)] out IEnumOleUndoUnits ppEnum);
        [PreserveSig]
        int GetLastUndoDescription([MarshalAs(UnmanagedType.BStr)] out string description);
        [PreserveSig]
        int GetLastRedoDescription([MarshalAs(UnmanagedType.BStr)] out string description);
        [PreserveSig]
        int Enable([In] int enable);
    }

    /// <summary>
    /// An undo manager's list of undo or redo units, read a few at a time.
    /// </summary>
    [Guid("B3E7C340-EF97-11CE-9BC9-00AA00608E01"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IEnumOleUndoUnits
    {
        /// <summary>
        /// Fills up to cElt pointers and reports the count in pcEltFetched; fewer than asked means
        /// the end, and each pointer returned is the caller's to release.
        /// </summary>
        [PreserveSig]
        int Next([In] uint cElt, [Out, MarshalAs(UnmanagedType.LPArray, SizeParamIndex = 0)] IntPtr[] rgElt, out uint pcEltFetched);
        [PreserveSig]
        int Skip([In] uint cElt);
        [PreserveSig]
        int Reset();
        [PreserveSig]
        int Clone([MarshalAs(UnmanagedType.Interface)] out IEnumOleUndoUnits ppEnum);
    }

    /// <summary>
    /// Interface identifiers that Services passes to QueryService.
    /// </summary>
    public sealed class Guids
    {
        /// <summary>
        /// IUnknown has no managed declaration here, so its identifier is written out.
        /// </summary>
        public static readonly Guid IID_IUnknown = new Guid("00000000-0000-0000-C000-000000000046");
        public static readonly Guid IID_IOleCommandTarget = typeof(IOleCommandTarget).GUID;

        private Guids()
        {
        }
    }
}
