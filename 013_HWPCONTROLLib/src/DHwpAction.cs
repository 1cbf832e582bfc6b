/*
 * Declares a dispatch-only COM interface for driving an action object. CreateSet returns a
 * dispatch object, and Execute, GetDefault and PopupDialog each take one dispatch object and
 * return an int. Run takes no arguments. Calls are resolved by DispId through IDispatch, so each
 * DispId must match the component's.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace HWPCONTROLLib
{

    /// <summary>
    /// Provides access to the DHwpAction interface.
    /// </summary>
    [ComImport, Guid("5227AA3C-8332-4F0A-9B82-D7D89A5CF395"), TypeLibType((short)0x1000), InterfaceType((short)(2))]
    public interface DHwpAction
    {
        // Methods

        #region DualMethods

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object CreateSet();

        /// <summary>
        /// The argument crosses to COM as an IDispatch pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        int Execute([In, MarshalAs(UnmanagedType.IDispatch)] object param);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        int GetDefault([In, MarshalAs(UnmanagedType.IDispatch)] object param);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        int PopupDialog([In, MarshalAs(UnmanagedType.IDispatch)] object param);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        void Run();
        #endregion
    } // interface DHwpAction
} // namespace
