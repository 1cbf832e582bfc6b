using System.Runtime.InteropServices;
using System;

namespace HWPCONTROLLib
{
    // 기본 인터페이스입니다.
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    [System.Runtime.InteropServices.Guid("3B7694C4-2D69-4CBB-BDBC-D177C9AF38B7")]

    public interface HwpMenu
    {
        /// <summary>
        /// Both strings are marshalled as BSTRs. The int result comes from the component, and this
        /// code gives it no meaning of its own.
        /// </summary>
        [System.Runtime.InteropServices.DispId(15001)]
        int AppendMenu([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strActionID, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strMenuName);

        /// <summary>
        /// The menu entry is named by the same action ID string that was passed to AppendMenu. It
        /// is not named by its menu text.
        /// </summary>
        [System.Runtime.InteropServices.DispId(15002)]
        int RemoveMenu([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strActionID);
    }

#if HWPCONTROLLIB_DISPATCH_REPEATS // the empty repeat of DHwpMenu; the copy with members is in DHwpMenu.cs
    /// <summary>
    /// This dispatch-only interface is empty. Its GUID is reused as the GUID of HwpMenuClass, so
    /// keep the two identical if either changes.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.Guid("C9153331-791D-4AF5-AD10-17AC64012A5D")]
    public interface DHwpMenu
    {
    }
#endif

    // 기본 인터페이스를 구현하는 실제 코클래스입니다.
    [System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("C9153331-791D-4AF5-AD10-17AC64012A5D")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class HwpMenuClass : DHwpMenu, HwpMenu
    {
        /// <summary>
        /// DispIds 15001 and 15002 must equal those on the HwpMenu interface. The class methods
        /// have no managed body and forward straight into the component.
        /// </summary>
        [System.Runtime.InteropServices.DispId(15001)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public extern virtual int AppendMenu([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strActionID, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strMenuName);
        /// <summary>
        /// This takes the same single BSTR action ID as the interface declaration. Keep the
        /// signature identical so both paths marshal alike.
        /// </summary>
        [System.Runtime.InteropServices.DispId(15002)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public extern virtual int RemoveMenu([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strActionID);
    }
}
