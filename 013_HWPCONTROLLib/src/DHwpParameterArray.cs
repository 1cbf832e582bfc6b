/*
 * Declares a dispatch-only COM interface over an indexed collection. Item and SetItem read and
 * write one entry by int index as a VARIANT, while Clone returns another array and Copy takes one,
 * both as IDispatch objects.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace HWPCONTROLLib
{

    /// <summary>
    /// Provides access to the DHwpParameterArray interface.
    /// </summary>
    [ComImport, Guid("E35C1FFB-BAD5-44B7-A8F2-7B598123C2FC"), InterfaceType((short)(2)), TypeLibType((short)0x1000)]
    public interface DHwpParameterArray
    {
        // Methods

        #region DualMethods

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Clone();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        void Copy([In, MarshalAs(UnmanagedType.IDispatch)] object srcarray);

        /// <summary>
        /// The value comes back converted from a VARIANT, so its .NET type depends on what the
        /// entry holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Item(int index);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        void SetItem(int index, [In, MarshalAs(UnmanagedType.Struct)] object value);
        #endregion

    } // interface HWPCONTROLLib.DHwpParameterArray
} // namespace
