using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace HWPCONTROLLib
{

    /// <summary>
    /// Provides access to the DHwpCtrlCode interface.
    /// </summary>
    [ComImport, Guid("39E84D56-02DA-4AB0-B0C9-4F8AD94E3DF6"), TypeLibType((short)0x1000), InterfaceType((short)(2))]
    public interface DHwpCtrlCode
    {
        // Methods

        #region DualMethods

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3a99)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetAnchorPos(int type);
        #endregion
    } // interface HWPCONTROLLib.DHwpCtrlCode
} // namespace
