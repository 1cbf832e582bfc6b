/*
 * Declares a COM-imported class whose GUID is its class ID, so constructing it with new asks COM
 * to create the component, and every extern member forwards to that instance. Its five methods
 * carry the same DispIds (3 through 7) and signatures as DHwpAction, so the class satisfies that
 * interface directly.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace HWPCONTROLLib
{

    /// <summary>
    /// Summary description for HwpAction.
    /// </summary>
    [ComImport, Guid("39F4EB62-6155-446D-B210-1F010EED7062"), TypeLibType((short)(2)), ClassInterface((short)0)]
    public class HwpActionClass : HWPCONTROLLib.DHwpAction, HWPCONTROLLib.HwpAction
    {
        // Methods
        #region DualMethods

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object CreateSet();

        /// <summary>
        /// Being virtual extern, these bodies come from the COM object at run time, not from
        /// managed code.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        public virtual extern int Execute([In, MarshalAs(UnmanagedType.IDispatch)] object param);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        public virtual extern int GetDefault([In, MarshalAs(UnmanagedType.IDispatch)] object param);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        public virtual extern int PopupDialog([In, MarshalAs(UnmanagedType.IDispatch)] object param);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        public virtual extern void Run();
        #endregion
    } // class HWPCONTROLLib.HwpActionClass
} // namespace
