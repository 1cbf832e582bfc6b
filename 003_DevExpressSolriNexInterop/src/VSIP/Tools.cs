/*
 * Declares managed views of unmanaged COM interfaces, plus one struct, so .NET code can call or
 * implement host objects by matching each interface's GUID and method order. Every method carries
 * PreserveSig, so the int methods return the raw HRESULT instead of throwing, and callers must
 * test it themselves. Seven enumerator interfaces share a Next/Skip/Reset/Clone shape in which
 * Next fills a caller-allocated array. Derived interfaces redeclare their base methods with new,
 * so the vtable keeps the base slots first.
 */
using System;
using System.Runtime.InteropServices;
using DevExpress.SolriNex.Interop.OLE;

namespace DevExpress.SolriNex.Interop.VSIP
{
	/// <summary>
	/// Follows the standard COM enumerator pattern: Next reads forward from a cursor, Skip advances
	/// it, Reset rewinds it, and Clone returns a second enumerator at the same position.
	/// </summary>
	[ComVisible(true)]
	[Guid("F8FCBB30-C06A-11d2-936C-D714766E8B50")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IEnumFindTargets
	{
		/// <summary>
		/// SizeParamIndex=0 ties the marshaled array length to celt, so rgTargets needs at least
		/// celt slots. pCeltFetched reports how many were filled; for example, asking for 10 with 3
		/// left yields 3.
		/// </summary>
		[PreserveSig]
		int Next(  [In] uint celt, [MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.Interface, SizeParamIndex=0), Out] IVsFindTarget[] rgTargets, out uint pCeltFetched );

		[PreserveSig]
		int Skip( [In] uint celt );

		[PreserveSig]
		int Reset();

		[PreserveSig]
		int Clone([MarshalAs(UnmanagedType.Interface)] out IEnumFindTargets ppEnum );
	}

	[ComVisible(true)]
	[Guid("BEC77711-2DF9-44d7-B478-A453C2E8A134")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IEnumHierarchies
	{
		[PreserveSig]
		int Next( [In] uint celt, [MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.Interface, SizeParamIndex=0), Out]
					 IVsHierarchy[] rgelt, out uint pceltFetched);

		[PreserveSig]
		int Skip( [In] uint celt );

		[PreserveSig]
		int Reset();

		[PreserveSig]
		int Clone([MarshalAs(UnmanagedType.Interface)] out IEnumHierarchies ppenum );
	}

	[ComVisible(true)]
	[Guid("9673A35F-C03A-438d-BD7E-27D9E28AC184")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IEnumPackages
	{
		[PreserveSig]
		int Next( [In] uint celt, [MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.Interface, SizeParamIndex=0), Out]
					IVsPackage[] rgelt, out uint pceltFetched);

		[PreserveSig]
		int Skip( [In] uint celt );

		[PreserveSig]
		int Reset();

		[PreserveSig]
		int Clone([MarshalAs(UnmanagedType.Interface)] out IEnumPackages ppenum );
	}

	[ComVisible(true)]
	[Guid("D5C658C5-59A1-414f-AF5E-E72E83377EAE")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IEnumRunningDocuments
	{
		/// <summary>
		/// Items come back as plain uint values rather than interface pointers, so this array has
		/// no ArraySubType and needs no per-item release.
		/// </summary>
		[PreserveSig]
		int Next( [In] uint celt, [MarshalAs(UnmanagedType.LPArray, SizeParamIndex=0), Out] uint[] rgelt, out uint pceltFetched );

		[PreserveSig]
		int Skip ( [In] uint celt);

		[PreserveSig]
		int Reset();

		[PreserveSig]
		int Clone( [MarshalAs(UnmanagedType.Interface)] out IEnumRunningDocuments ppenum );
	}

	[ComVisible(true)]
	[Guid("5303CCDE-D37A-445B-88A1-A71742F66345")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IEnumToolboxItems
	{
		[PreserveSig]
		int Next(  [In] uint celt, [MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.Interface, SizeParamIndex=0), Out] DevExpress.SolriNex.Interop.OLE.IDataObject[] rgelt, out uint pceltFetched );

		[PreserveSig]
		int Skip( [In] uint celt );

		[PreserveSig]
		int Reset();

		[PreserveSig]
		int Clone([MarshalAs(UnmanagedType.Interface)] out IEnumToolboxItems ppenum );
	}

	[ComVisible(true)]
	[Guid("CC81495D-3C2B-4B1E-82CE-965EA5FCA2A0")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IEnumToolboxTabs
	{
		/// <summary>
		/// Each element arrives as a BSTR that the marshaler turns into a managed string; as
		/// elsewhere, only the first pceltFetched entries are filled.
		/// </summary>
		[PreserveSig]
		int Next( [In] uint celt
		, [MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.BStr, SizeParamIndex=0), Out]
		string[] rgelt
		, out uint pceltFetched
		);

		[PreserveSig]
		int Skip( [In] uint celt );

		[PreserveSig]
		int Reset();

		[PreserveSig]
		int Clone([MarshalAs(UnmanagedType.Interface)] out IEnumToolboxTabs ppenum );
	}

	[ComVisible(true)]
	[Guid("8C453B03-8907-435b-96D7-573C40948F5C")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IEnumWindowFrames
	{
	   /// <summary>
	   /// Next here takes and reports counts as int, while Skip takes uint, so callers must use the
	   /// matching type for each call.
	   /// </summary>
	   [PreserveSig]
	   int Next( [In] int celt, [MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.Interface, SizeParamIndex=0), Out] IVsWindowFrame[] rgelt, out int pceltFetched );

	   [PreserveSig]
	   int Skip( [In] uint celt );

	   [PreserveSig]
	   int Reset();

	   [PreserveSig]
	   int Clone( [MarshalAs(UnmanagedType.Interface)] out IEnumWindowFrames ppenum );
	}

	/// <summary>
	/// Results come back as raw IntPtr interface pointers for the requested riid. The caller owns
	/// one reference and must convert it, for example with Marshal.GetObjectForIUnknown, then
	/// balance it with Marshal.Release.
	/// </summary>
	[ComVisible(true)]
	[Guid("6D5140D3-7436-11CE-8034-00AA006009FA")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ILocalRegistry
	{
		/// <summary>
		/// punkOuter is the aggregating outer IUnknown; IntPtr.Zero requests an object that is not
		/// aggregated.
		/// </summary>
		[PreserveSig]
		int CreateInstance(
			[In] System.Guid clsid,
			[In] System.IntPtr punkOuter,
			[In] ref System.Guid riid,
			[In] CLSCTX dwFlags,
			out System.IntPtr ppvObj );

		[PreserveSig]
		int GetTypeLibOfClsid(
			[In] System.Guid clsid,
			out System.IntPtr pptlib );

		[PreserveSig]
		int GetClassObjectOfClsid(
			[In] System.Guid clsid,
			[In] CLSCTX dwFlags,
			[In] System.IntPtr lpReserved,
			[In] ref System.Guid riid,
			out System.IntPtr ppvClassObject );
	}

	/// <summary>
	/// The inherited methods are redeclared with new, in base order, because COM interop builds a
	/// derived interface's vtable only from its own declarations. Dropping or reordering them would
	/// move GetLocalRegistryRoot into the wrong slot.
	/// </summary>
	[ComVisible(true)]
	[Guid("77BB19B0-0462-11D1-AAF6-00A0C9055A90")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ILocalRegistry2 : ILocalRegistry
	{
		[PreserveSig]
		new int CreateInstance(
			[In] System.Guid clsid,
			[In] System.IntPtr punkOuter,
			[In] ref System.Guid riid,
			[In] CLSCTX dwFlags,
			out System.IntPtr ppvObj );

		[PreserveSig]
		new int GetTypeLibOfClsid(
			[In] System.Guid clsid,
			out System.IntPtr pptlib );

		[PreserveSig]
		new int GetClassObjectOfClsid(
			[In] System.Guid clsid,
			[In] CLSCTX dwFlags,
			[In] System.IntPtr lpReserved,
			[In] ref System.Guid riid,
			out System.IntPtr ppvClassObject );

		[PreserveSig]
		int GetLocalRegistryRoot( [MarshalAs(UnmanagedType.BStr)] out string pbstrRoot );

	}

	/// <summary>
	/// All four inherited methods are repeated first for the same vtable reason. The two
	/// managed-class calls identify the type by code base, assembly name and type name instead of a
	/// CLSID, and return raw pointers like the CLSID calls.
	/// </summary>
	[ComVisible(true)]
	[Guid("1B01F13F-ABEE-4761-91AF-76CE6B4C9E7A")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ILocalRegistry3 : ILocalRegistry2
	{
		[PreserveSig]
		new int CreateInstance(
			[In] System.Guid clsid,
			[In] System.IntPtr punkOuter,
			[In] ref System.Guid riid,
			[In] CLSCTX dwFlags,
			out System.IntPtr ppvObj );

		[PreserveSig]
		new int GetTypeLibOfClsid(
			[In] System.Guid clsid,
			out System.IntPtr pptlib );

		[PreserveSig]
		new int GetClassObjectOfClsid(
			[In] System.Guid clsid,
			[In] CLSCTX dwFlags,
			[In] System.IntPtr lpReserved,
			[In] ref System.Guid riid,
			out System.IntPtr ppvClassObject );

		[PreserveSig]
		new int GetLocalRegistryRoot( [MarshalAs(UnmanagedType.BStr)] out string pbstrRoot );

		[PreserveSig]
		int CreateManagedInstance (
			[In] string codeBase,
			[In] string assemblyName,
			[In] string typeName,
			[In] ref Guid riid,
			out IntPtr ppvObj );

		[PreserveSig]
		int GetClassObjectOfManagedClass (
			[In] string codeBase,
			[In] string assemblyName,
			[In] string typeName,
			[In] ref Guid riid,
			out IntPtr ppvClassObject );
	}

	/// <summary>
	/// A C# struct is laid out sequentially by default, so field order is the native layout. The
	/// eight 4-byte uint fields take 32 bytes, which puts IndentStyle at offset 32.
	/// </summary>
	public struct INITVIEW
	{
		public uint fVirtualSpace;
		public uint fStreamSelMode;
		public uint fOvertype;
		public uint fVisibleWhitespace;
		public uint fWidgetMargin;
		public uint fSelectionMargin;
		public uint fDragDropMove;
		public uint fHotURLs;
		public EnvDTE.vsIndentStyle IndentStyle;
	}

	/// <summary>
	/// ProfferService returns a cookie in pdwCookie, and that cookie is the only argument
	/// RevokeService takes, so it must be kept until the service is revoked.
	/// </summary>
	[ComVisible(true)]
	[Guid("CB728B20-F786-11ce-92AD-00AA00A74CD0")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IProfferService
	{
		[PreserveSig]
		int ProfferService(
			[In] ref Guid rguidService,
			[MarshalAs(UnmanagedType.Interface)] /* IServiceProvider */ DevExpress.SolriNex.Interop.OLE.IServiceProvider psp,
			out uint pdwCookie );

		[PreserveSig]
		int RevokeService( uint dwCookie );
	}

	/// <summary>
	/// Reading is a two-step protocol: CountObjects gives the count for dwFlags, then the caller
	/// allocates an object array of that size for GetObjects.
	/// </summary>
	[ComVisible(true)]
	[Guid("6d5140c6-7436-11ce-8034-00aa006009fa")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ISelectionContainer
	{
		[PreserveSig]
		int CountObjects(
			[In] uint dwFlags,
			out uint pc );

		/// <summary>
		/// SizeParamIndex=1 ties the array length to cObjects, so passing a count larger than the
		/// array lets the callee write past it.
		/// </summary>
		[PreserveSig]
		int GetObjects(
			[In] uint dwFlags,
			[In] uint cObjects,
			[Out, MarshalAs(UnmanagedType.LPArray, SizeParamIndex=1, ArraySubType=UnmanagedType.IUnknown)] object[] apUnkObjects );

		/// <summary>
		/// cSelect, through SizeParamIndex=0, must equal the length of apUnkSelect; each element is
		/// marshaled as an IUnknown pointer.
		/// </summary>
		[PreserveSig]
		int SelectObjects (
			[In] uint cSelect,
			[In, MarshalAs( UnmanagedType.LPArray, ArraySubType=UnmanagedType.IUnknown, SizeParamIndex=0)] object[] apUnkSelect,
			[In] uint dwFlags );

	}

	[ComVisible(true)]
	[Guid("2C2EA031-02BE-11d1-8C85-00C04FC2AA89")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIHostLocale
	{
		/// <summary>
		/// The locale comes back as a numeric LCID, and GetDialogFont copies a whole LOGFONTW
		/// structure into the out parameter.
		/// </summary>
		[PreserveSig]
		int GetUILocale([Out] out uint plcid );

		[PreserveSig]
		int GetDialogFont( /* LOGFONTW */ [Out] out LOGFONTW plogfont );
	}

	/// <summary>
	/// Redeclares the two base methods first to keep their vtable slots, then adds library and
	/// dialog-template calls that exchange native handles and pointers as IntPtr.
	/// </summary>
	[ComVisible(true)]
	[Guid("2C2EA032-02BE-11d1-8C85-00C04FC2AA89")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IUIHostLocale2 : IUIHostLocale
	{
		[PreserveSig]
		new int GetUILocale([Out] out uint plcid );

		[PreserveSig]
		new int GetDialogFont( /* LOGFONTW */ [Out] out LOGFONTW plogfont );

		/// <summary>
		/// Both path arguments go out as null-terminated UTF-16 strings, and the loaded module
		/// handle comes back in phinstOut.
		/// </summary>
		[PreserveSig]
		int LoadUILibrary(
			[In, MarshalAs(UnmanagedType.LPWStr)]	string	lpstrPath,
			[In, MarshalAs(UnmanagedType.LPWStr)]	string	lpstrDllName,
			[In]			uint	dwExFlags,
				[Out]			out System.IntPtr	phinstOut);

		/// <summary>
		/// dwSize gives the size of the template at pDlgTemplate; the adjusted template comes back
		/// as a separate pointer in ppDlgTemplateOut.
		/// </summary>
		[PreserveSig]
		int MungeDialogFont([In] uint dwSize,
			[In]			System.IntPtr	pDlgTemplate,
			out System.IntPtr	ppDlgTemplateOut);

		[PreserveSig]
		int LoadDialog([In] System.IntPtr		hMod,
			[In]			uint		dwDlgResId,
			out System.IntPtr 	ppDlgTemplate);

		[PreserveSig]
		int	GetUILibraryFileName(
			[In, MarshalAs(UnmanagedType.LPWStr)]	string	lpstrPath,
			[In, MarshalAs(UnmanagedType.LPWStr)]	string	lpstrDllName,
			[Out, MarshalAs(UnmanagedType.BStr)]	out	string	pbstrOut);
	}

	[ComVisible(true)]
	[Guid("15D2C32A-0770-4872-BB5F-EC21B0FA2436")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IVsAction
	{
		/// <summary>
		/// Both methods take another IVsAction marshaled as an interface pointer, so a managed
		/// implementation may receive a runtime-callable wrapper here.
		/// </summary>
		[PreserveSig]
		int CanMerge([MarshalAs(UnmanagedType.Interface)] IVsAction action);

		[PreserveSig]
		int Merge([MarshalAs(UnmanagedType.Interface)] IVsAction action);
	}

	[ComVisible(true)]
	[Guid("FC5EF273-DCE3-4DBB-AEE3-F54F91F00286")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IVsBroadcastMessageEvents
	{
		/// <summary>
		/// wParam and lParam are IntPtr, so they are pointer-sized: 8 bytes in a 64-bit process and
		/// 4 in a 32-bit one, matching native WPARAM and LPARAM.
		/// </summary>
		[PreserveSig]
		int OnBroadcastMessage(
			[In] uint msg,
			[In, ComAliasName("WPARAM")] IntPtr wParam,
			[In, ComAliasName("LPARAM")] IntPtr lParam);
	}

	[ComVisible(true)]
	[Guid("4C4095EC-0AF1-48B2-A900-DB496765EE9E")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IVsButtonBar
	{
		/// <summary>
		/// Attach passes the parent window and image list as raw handles along with the button
		/// count and the client interface.
		/// </summary>
		[PreserveSig]
		int Attach(
			System.IntPtr parentWindow,
			int buttons,
			System.IntPtr imageList,
			[MarshalAs(UnmanagedType.Interface)] IVsButtonBarClient client);

		/// <summary>
		/// PreserveSig with a void return means no HRESULT reaches the caller, so a failure inside
		/// Detach cannot be reported.
		/// </summary>
		[PreserveSig]
		void Detach();

		[PreserveSig]
		int SetHeight(int height);

		[PreserveSig]
		int GetSize(out int height, out int width);

		[PreserveSig]
		int SetCurrentSelection(int currentButton);

		[PreserveSig]
		int GetCurrentSelection(out int currentButton);

		/// <summary>
		/// The bar and its client refer to each other: the bar exposes its client here, and
		/// IVsButtonBarClient.SetButtonBar receives the bar.
		/// </summary>
		[PreserveSig]
		int GetClient([MarshalAs(UnmanagedType.Interface)] out IVsButtonBarClient client);
	}

	[ComVisible(true)]
	[Guid("B59AF843-E075-496E-A00D-E8EEB3C748EB")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IVsButtonBarClient
	{
		[PreserveSig]
		int SetButtonBar([MarshalAs(UnmanagedType.Interface)] IVsButtonBar buttonBar);

		/// <summary>
		/// text has no MarshalAs, so as an out string on this COM interface it is marshaled as a
		/// BSTR by default.
		/// </summary>
		[PreserveSig]
		int GetButtonTipText(int button, out string text);

		[PreserveSig]
		int OnButtonPressed(int button);
	}

	[ComVisible(true)]
	[Guid("B4D5B0A3-1945-4F5F-B5E1-4ADD352E78C1")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IVsButtonBarManager
	{
		/// <summary>
		/// The button count and image list match Attach's arguments; GetButtonBar and
		/// RemoveButtonBar take no client, so they act on the bar this manager holds.
		/// </summary>
		[PreserveSig]
		int AddButtonBar(
			int buttonCount,
			System.IntPtr imageList,
			[MarshalAs(UnmanagedType.Interface)] IVsButtonBarClient client);

		[PreserveSig]
		int GetButtonBar([MarshalAs(UnmanagedType.Interface)] out IVsButtonBar buttonBar);

		[PreserveSig]
		int RemoveButtonBar();
	}

	[ComVisible(true)]
	[Guid("E55C4E80-A01C-47E8-9E94-D664B94DF6CF")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IVsChangeClusterEvents
	{
		/// <summary>
		/// Both notifications return void under PreserveSig, so the implementer cannot send back an
		/// HRESULT, and each receives only the ChangeClusterFlags value.
		/// </summary>
		[PreserveSig]
		void OnChangeClusterOpening( ChangeClusterFlags flags );

		[PreserveSig]
		void OnChangeClusterClosing( ChangeClusterFlags flags );
	}
}
