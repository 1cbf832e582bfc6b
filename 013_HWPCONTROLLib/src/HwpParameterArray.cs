using System.Runtime.InteropServices;
using System;

namespace HWPCONTROLLib
{
    // 기본 인터페이스입니다.
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    [System.Runtime.InteropServices.Guid("E93DF374-7F14-455F-8ACC-36CE43E68238")]

    public interface HwpParameterArray
    {
        /// <summary>
        /// This returns a new array object as IDispatch. DispIds 3 to 6 here are separate from
        /// those of HwpParameterSet, even though member names overlap.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        object Clone();

        /// <summary>
        /// The source is passed as IDispatch, so it must be a COM object the component can read. A
        /// plain managed object would not be accepted.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        void Copy([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object srcarray);

        /// <summary>
        /// The element comes back as a VARIANT (UnmanagedType.Struct), so its managed type depends
        /// on what was stored at that index. Callers must check or cast it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object Item(int index);

        /// <summary>
        /// The value is marshalled as a VARIANT. Only types that map to a VARIANT can be stored.
        /// The index is passed as is, with no range check on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)]
        void SetItem(int index, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object value);
    }

#if HWPCONTROLLIB_DISPATCH_REPEATS // the empty repeat of DHwpParameterArray; the copy with members is in DHwpParameterArray.cs
    /// <summary>
    /// This is the empty dispatch interface whose GUID doubles as the GUID of
    /// HwpParameterArrayClass.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.Guid("30517C18-C328-4C1E-AE70-4BE894335FB3")]
    public interface DHwpParameterArray
    {
    }
#endif

    // 기본 인터페이스를 구현하는 실제 코클래스입니다.
    [System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("30517C18-C328-4C1E-AE70-4BE894335FB3")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class HwpParameterArrayClass : DHwpParameterArray, HwpParameterArray
    {
        /// <summary>
        /// The DispIds and MarshalAs settings must mirror the HwpParameterArray interface exactly.
        /// The extern methods have no managed body to fall back on.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        public extern virtual object Clone();
        /// <summary>
        /// IDispatch marshalling applies to srcarray. Keep it in line with the interface
        /// declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public extern virtual void Copy([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object srcarray);
        [System.Runtime.InteropServices.DispId(5)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        public extern virtual object Item(int index);
        /// <summary>
        /// The Struct marshalling on value must stay a VARIANT to match Item, so that what SetItem
        /// stores round-trips through Item.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public extern virtual void SetItem(int index, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object value);
    }
}
