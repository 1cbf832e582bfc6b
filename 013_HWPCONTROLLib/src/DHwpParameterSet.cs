/*
 * Declares a dispatch-only COM interface over a set of entries keyed by string item IDs. Item
 * reads a value and SetItem writes one, both as VARIANTs; ItemExist tests for a key, and
 * RemoveItem and RemoveAll delete entries. Clone, Merge, GetIntersection and IsEquivalent work
 * with a second set passed or returned as IDispatch, and CreateItemArray and CreateItemSet return
 * nested dispatch objects for an item ID.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace HWPCONTROLLib
{

    /// <summary>
    /// Provides access to the DHwpParameterSet interface.
    /// </summary>
    [ComImport, Guid("E5BBBA9F-732F-450D-8433-1B7AA4F60503"), InterfaceType((short)(2)), TypeLibType((short)0x1000)]
    public interface DHwpParameterSet
    {
        // Methods

        #region DualMethods

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Clone();

        /// <summary>
        /// Each DispId from 4 to 14 names one member to the component. Changing a number makes the
        /// call reach a different member or fail, whatever the method is named here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object CreateItemArray([In, MarshalAs(UnmanagedType.BStr)] string itemid, int Count);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object CreateItemSet([In, MarshalAs(UnmanagedType.BStr)] string itemid, [In, MarshalAs(UnmanagedType.BStr)] string setid);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        void GetIntersection([In, MarshalAs(UnmanagedType.IDispatch)] object srcset);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        bool IsEquivalent([In, MarshalAs(UnmanagedType.IDispatch)] object srcset);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Item([In, MarshalAs(UnmanagedType.BStr)] string itemid);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
        bool ItemExist([In, MarshalAs(UnmanagedType.BStr)] string itemid);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)]
        void Merge([In, MarshalAs(UnmanagedType.IDispatch)] object srcset);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)]
        void RemoveAll([In, MarshalAs(UnmanagedType.BStr)] string setid);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)]
        void RemoveItem([In, MarshalAs(UnmanagedType.BStr)] string itemid);

        /// <summary>
        /// The value is marshaled as a VARIANT, so any value convertible to one can be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)]
        void SetItem([In, MarshalAs(UnmanagedType.BStr)] string itemid, [In, MarshalAs(UnmanagedType.Struct)] object value);
        #endregion

    } // interface HWPCONTROLLib.DHwpParameterSet
} // namespace
