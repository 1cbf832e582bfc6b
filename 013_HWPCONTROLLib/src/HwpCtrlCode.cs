using System.Runtime.InteropServices;
using System;

namespace HWPCONTROLLib
{
    // 기본 인터페이스입니다.
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    [System.Runtime.InteropServices.Guid("ED1F9D7E-C5FF-40C9-8270-178C4C9C8793")]

    public interface HwpCtrlCode
    {
        /// <summary>
        /// The DispId must match the dispatch ID the component publishes for this member. Changing
        /// it sends the call to a different member or makes it fail. The result comes back as an
        /// IDispatch object, so callers read it through late binding or cast it to a matching
        /// interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(15001)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        object GetAnchorPos(int type);
    }

#if HWPCONTROLLIB_DISPATCH_REPEATS // the empty repeat of DHwpCtrlCode; the copy with members is in DHwpCtrlCode.cs
    /// <summary>
    /// This dispatch-only interface has no members. It shares its GUID with HwpCtrlCodeClass below,
    /// so the coclass and this interface carry the same identity.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.Guid("C2452DD4-E559-4BF8-B6BF-ACCC3540A02F")]
    public interface DHwpCtrlCode
    {
    }
#endif

    // 기본 인터페이스를 구현하는 실제 코클래스입니다.
    [System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("C2452DD4-E559-4BF8-B6BF-ACCC3540A02F")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class HwpCtrlCodeClass : DHwpCtrlCode, HwpCtrlCode
    {
        /// <summary>
        /// This repeats the interface member's DispId and marshalling, and the two must stay in
        /// step. If only one of them is edited, calls through the interface and calls through the
        /// class would disagree.
        /// </summary>
        [System.Runtime.InteropServices.DispId(15001)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
        public extern virtual object GetAnchorPos(int type);
    }
}
