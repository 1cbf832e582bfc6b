/*
 * Declares a COM interface, matched by its GUID, whose three getters each return an int HRESULT
 * and pass a BSTR name or a BOOL flag back through an out parameter.
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.SolriNex.Interop.OLE;

namespace DevExpress.SolriNex.Interop.VSIP
{
	[ComVisible(true)]
	[Guid("B8F932A5-5037-48C9-AB3A-A4ABBA79358B")]
	[InterfaceType (ComInterfaceType.InterfaceIsIUnknown)]
	public interface IVsCfg
	{
		[PreserveSig]
		int get_DisplayName([MarshalAs( UnmanagedType.BStr)] out string pbstrDisplayName);

		[PreserveSig]
		int get_IsDebugOnly([MarshalAs( UnmanagedType.Bool)] out bool pfIsDebugOnly);

		[PreserveSig]
		int get_IsReleaseOnly([MarshalAs( UnmanagedType.Bool)] out bool pfIsReleaseOnly);
	}
}
