/*
 * Declares a dispatch-only COM interface with two menu calls, AppendMenu and RemoveMenu, each
 * keyed by an action ID string and returning an int; every string crosses to COM as a BSTR.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace HWPCONTROLLib
{

    /// <summary>
    /// Provides access to the DHwpMenu interface.
    /// </summary>
    [ComImport, Guid("982B2F01-9EAB-4783-AE1D-EA7BAFEFCE2F"), TypeLibType((short)0x1000), InterfaceType((short)(2))]
    public interface DHwpMenu
    {
        // Methods

        #region DualMethods

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3a99)]
        int AppendMenu([In, MarshalAs(UnmanagedType.BStr)] string strActionID, [In, MarshalAs(UnmanagedType.BStr)] string strMenuName);

        /// <summary>
        /// Its DispId is one above AppendMenu's, and the two must stay distinct.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3a9a)]
        int RemoveMenu([In, MarshalAs(UnmanagedType.BStr)] string strActionID);
        #endregion
    } // interface DHwpMenu
} // namespace
