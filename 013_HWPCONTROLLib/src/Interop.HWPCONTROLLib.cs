#pragma warning disable CA1416

namespace HWPCONTROLLib
{
    using System ;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>_DHwpCtrlEvents Interface</summary>
    [ComImport()]
    [Guid("402995CB-FF79-4467-B7D1-4FFA32592B21")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _DHwpCtrlEvents
    {
        
        /// <summary>Proc NotifyMessage</summary>
        /// <param name="Msg">BSTR</param>
        /// <param name="WParam">long</param>
        /// <param name="LParam">long</param>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        void NotifyMessage([MarshalAs(UnmanagedType.BStr)] string Msg, int WParam, int LParam);
        
        /// <summary>Proc OnMouseLButtonDown</summary>
        /// <param name="x">long</param>
        /// <param name="y">long</param>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnMouseLButtonDown(int x, int y);
        
        /// <summary>Proc OnScroll</summary>
        /// <param name="WParam">long</param>
        /// <param name="LParam">long</param>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        void OnScroll(int WParam, int LParam);
        
        /// <summary>Proc OnMouseLButtonUp</summary>
        /// <param name="x">long</param>
        /// <param name="y">long</param>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        void OnMouseLButtonUp(int x, int y);
    }
    
    /// <summary>_DHwpCtrlEvents_NotifyMessageEventHandler Delegate</summary>
    /// <param name="Msg">BSTR</param>
    /// <param name="WParam">long</param>
    /// <param name="LParam">long</param>
    [ComVisible(false)]
    public delegate void _DHwpCtrlEvents_NotifyMessageEventHandler([MarshalAs(UnmanagedType.BStr)] string Msg, int WParam, int LParam);

    /// <summary>_DHwpCtrlEvents_OnMouseLButtonDownEventHandler Delegate</summary>
    /// <param name="x">long</param>
    /// <param name="y">long</param>
    [ComVisible(false)]
    public delegate void _DHwpCtrlEvents_OnMouseLButtonDownEventHandler(int x, int y);

    /// <summary>_DHwpCtrlEvents_OnMouseLButtonUpEventHandler Delegate</summary>
    /// <param name="x">long</param>
    /// <param name="y">long</param>
    [ComVisible(false)]
    public delegate void _DHwpCtrlEvents_OnMouseLButtonUpEventHandler(int x, int y);

    /// <summary>_DHwpCtrlEvents_OnScrollEventHandler Delegate</summary>
    /// <param name="WParam">long</param>
    /// <param name="LParam">long</param>
    [ComVisible(false)]
    public delegate void _DHwpCtrlEvents_OnScrollEventHandler(int WParam, int LParam);
}
