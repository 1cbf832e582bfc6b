#pragma warning disable 1591

namespace DevExpress.SolriNex.Interop.VSIP
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	/// <summary>
	/// Status bar interface. Its VARIANT inputs are declared as [In] ref object with
	/// UnmanagedType.Struct, so each value travels as a VARIANT pointer and anything the callee
	/// writes into it is not copied back to the caller.
	/// </summary>
	[Guid("DC0AF70E-5097-4DD3-9983-5A98C3A19942")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsStatusbar
	{
		/// <summary>
		/// Returns the raw HRESULT. Zero or a positive value means success and a negative value
		/// means failure, and nothing is thrown for a failure.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Clear();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetText([MarshalAs(UnmanagedType.LPWStr)] string pszText);

		/// <summary>
		/// The cookie is ref so that the value the callee writes is copied back, and the caller
		/// keeps it for later progress calls. fInProgress is a 4-byte int flag rather than bool,
		/// and nComplete and nTotal are unsigned, so negative counts cannot be passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Progress(ref uint pdwCookie, int fInProgress, [MarshalAs(UnmanagedType.LPWStr)] string pwszLabel, uint nComplete, uint nTotal);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Animation(int fOnOff, [MarshalAs(UnmanagedType.Struct), In] ref object pvIcon);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetSelMode([MarshalAs(UnmanagedType.Struct), In] ref object pvSelMode);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetInsMode([MarshalAs(UnmanagedType.Struct), In] ref object pvInsMode);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetLineChar([MarshalAs(UnmanagedType.Struct), In] ref object pvLine, [MarshalAs(UnmanagedType.Struct), In] ref object pvChar);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetXYWH([MarshalAs(UnmanagedType.Struct), In] ref object pvX, [MarshalAs(UnmanagedType.Struct), In] ref object pvY, [MarshalAs(UnmanagedType.Struct), In] ref object pvW, [MarshalAs(UnmanagedType.Struct), In] ref object pvH);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetLineColChar([MarshalAs(UnmanagedType.Struct), In] ref object pvLine, [MarshalAs(UnmanagedType.Struct), In] ref object pvCol, [MarshalAs(UnmanagedType.Struct), In] ref object pvChar);

		/// <summary>
		/// pUser is passed as a COM interface pointer, and the result lands in pfCurrent through
		/// the ref int, so the caller must supply a variable even though only the output is
		/// meaningful.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int IsCurrentUser([MarshalAs(UnmanagedType.Interface)] IVsStatusbarUser pUser, ref int pfCurrent);

		/// <summary>
		/// The two colors are passed as raw 32-bit unsigned values with no conversion by the
		/// marshaler.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetColorText([MarshalAs(UnmanagedType.LPWStr)] string pszText, uint crForeColor, uint crBackColor);

		/// <summary>
		/// The callee allocates a BSTR. The marshaler turns it into a managed string and frees the
		/// native copy, so the caller does not release anything.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetText([MarshalAs(UnmanagedType.BStr)] out string pszText);

		/// <summary>
		/// fFreeze is an int flag, and the state it sets is read back through IsFrozen and
		/// GetFreezeCount.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int FreezeOutput(int fFreeze);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int IsFrozen(out int pfFrozen);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetFreezeCount(out int plCount);
	}

	/// <summary>
	/// Callback interface passed to IVsStatusbar.IsCurrentUser. Its single method returns an
	/// HRESULT like the others.
	/// </summary>
	[Guid("D388BD3B-4D50-4356-B09A-8917E706D196")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsStatusbarUser
	{
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetInfo();
	}


	/// <summary>
	/// Describes one synthetic region. Its strings use the default interop marshaling for COM
	/// strings because they carry no MarshalAs attribute.
	/// </summary>
	[Guid("B9C97AB2-2A37-4134-93E9-C3014F364AA8")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsSyntheticRegion
	{
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetMarkerType(out int markerType);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetBehavior(out int behavior);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetText(out string text);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetText(string text);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetBaseBufferAnchor(out int anchorLine, out int anchorIndex);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetBaseBufferAnchor(int anchorLine, int anchorIndex);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetClientData(out int data);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetClientData(int data);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Invalidate(CHANGE_SYNTHETIC_REGION_FLAGS flags);

		/// <summary>
		/// UnmanagedType.Bool marshals the result as a 4-byte Win32 BOOL, where zero is false and
		/// any other value is true.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int IsValid([MarshalAs(UnmanagedType.Bool)]out bool valid);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetTextLayer([MarshalAs(UnmanagedType.Interface)] IVsTextLayer layer);

		/// <summary>
		/// TextSpan is returned by value into the caller's variable through the out parameter.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetSyntheticLayerSpan(out TextSpan span);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetTextImage([MarshalAs(UnmanagedType.Interface)] IVsTextImage image);
	}

	/// <summary>
	/// Sink interface the host calls about regions in a session created with this client.
	/// </summary>
	[Guid("1A8FBF86-5949-4E08-B9B6-F528AFB2DF9C")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsSyntheticTextClient
	{
		/// <summary>
		/// Declared void under PreserveSig, so no HRESULT is exchanged and the host gets no failure
		/// status from this callback.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		void OnSyntheticRegionChange([MarshalAs(UnmanagedType.Interface)]IVsSyntheticRegion syntheticRegion, SYNTHETIC_REGION_EVENT eventCode);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetTipText([MarshalAs(UnmanagedType.Interface)]IVsSyntheticRegion syntheticRegion, out string text);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetErrorText(int reason, [MarshalAs(UnmanagedType.Interface)]IVsSyntheticRegion syntheticRegion, out string text);

		/// <summary>
		/// Both text and flags are outputs, and item selects which marker command the caller is
		/// asking about.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetMarkerCommandInfo([MarshalAs(UnmanagedType.Interface)]IVsSyntheticRegion syntheticRegion, int item, out string text, out int flags);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int ExecMarkerCommand([MarshalAs(UnmanagedType.Interface)]IVsSyntheticRegion syntheticRegion, int item);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		void OnBeforeSessionEnd();
		
	}
	
	/// <summary>
	/// Gives access to synthetic text sessions. GetSyntheticTextSession takes only an owning
	/// object, while CreateSyntheticTextSession also takes flags and the client sink for a new
	/// session.
	/// </summary>
	[GuidAttribute("2AB20832-0942-42F9-974F-4E65B85DABF3")]
	[InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsSyntheticTextManager
	{
		/// <summary>
		/// owningObject is marshaled as a plain IUnknown, so any COM-visible object can be passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetSyntheticTextSession([MarshalAs(UnmanagedType.IUnknown)]object owningObject, [MarshalAs(UnmanagedType.Interface)] out IVsSyntheticTextSession session);
	                                                   
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int CreateSyntheticTextSession(int flags, [MarshalAs(UnmanagedType.IUnknown)]object owningObject, [MarshalAs(UnmanagedType.Interface)]IVsSyntheticTextClient client, [MarshalAs(UnmanagedType.Interface)] out IVsSyntheticTextSession session);

	}

	[Guid("0C71E351-5141-4B6F-B838-E212F0764875")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsSyntheticTextSession
	{
		/// <summary>
		/// regions is a raw pointer, so the caller must allocate and fill unmanaged memory for
		/// regionCount entries and keep it alive for the call. The marshaler does no array
		/// conversion.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int AddSyntheticRegions(CHANGE_SYNTHETIC_REGION_FLAGS flags, int regionCount, IntPtr regions, [MarshalAs(UnmanagedType.Interface)] out IVsEnumSyntheticRegions syntheticRegionEnum);

		/// <summary>
		/// range is ref, so the span is passed by pointer and the callee's writes to it are copied
		/// back.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int EnumSyntheticRegions(FIND_SYNTHETIC_REGION_FLAGS flags, int cookie, ref TextSpan range, [MarshalAs(UnmanagedType.Interface)] out IVsEnumSyntheticRegions syntheticRegionEnum);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int UnadviseClient();

		/// <summary>
		/// Declared after UnadviseClient. As with every member here, that position is what fixes
		/// its slot.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Terminate();

	}

	/// <summary>
	/// Text buffer interface. The Reserved members have no managed use but must stay in place so
	/// that Reload, LockBufferEx and the later members keep their vtable offsets.
	/// </summary>
	[Guid("C08E5275-0D26-4DE9-8892-994024C23750")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsTextBuffer
	{
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int LockBuffer();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int UnlockBuffer();

		/// <summary>
		/// pszText goes as a null-terminated UTF-16 pointer, and iLength is passed separately as
		/// its own argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int InitializeContent([MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr), In] string pszText, [In] int iLength);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetStateFlags(out BUFFERSTATEFLAGS pdwReadOnlyFlags);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetStateFlags([In] BUFFERSTATEFLAGS dwReadOnlyFlags);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetPositionOfLine([In] int iLine, out int piPosition);

		/// <summary>
		/// ComAliasName only annotates metadata and does not change how the int is marshaled.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetPositionOfLineIndex([In] int iLine, [In, ComAliasName("CharIndex")] int iIndex, out int piPosition);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetLineIndexOfPosition([In] int iPosition, out int piLine, [ComAliasName("CharIndex")] out int piColumn);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetLengthOfLine([In] int iLine, out int piLength);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetLineCount(out int piLineCount);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetSize(out int piLength);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetLanguageServiceID(out Guid pguidLangService);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetLanguageServiceID([In] ref Guid guidLangService);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetUndoManager([MarshalAs(UnmanagedType.Interface)] out DevExpress.SolriNex.Interop.OLE.IOleUndoManager ppUndoManager);

		/// <summary>
		/// A placeholder slot. Removing it would shift every later method one slot down.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved1();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved2();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved3();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved4();

		/// <summary>
		/// fUndoable is sent as a 4-byte BOOL.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reload([In, MarshalAs(UnmanagedType.Bool)] bool fUndoable);

		/// <summary>
		/// Takes BufferLockFlags where LockBuffer takes no arguments. UnlockBufferEx mirrors it
		/// with the same flag type.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int LockBufferEx([In] BufferLockFlags dwFlags);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int UnlockBufferEx([In] BufferLockFlags dwFlags);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetLastLineIndex(out int piLine, out int piIndex);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved5();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved6();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved7();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved8();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved9();

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Reserved10();
	}

	/// <summary>
	/// Event sink whose two members differ in signature: OnFileChanged returns nothing under
	/// PreserveSig, while OnLoadCompleted returns an HRESULT.
	/// </summary>
	[Guid("B7515E7A-70F0-44ED-96B7-FB7EB6450C10")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsTextBufferDataEvents
	{
		[MethodImpl(MethodImplOptions.PreserveSig)]
		void OnFileChanged(uint grfChange, uint dwFileAttrs);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int  OnLoadCompleted([MarshalAs(UnmanagedType.Bool)]bool fReload);
	}

	/// <summary>
	/// Event sink with one void member, so the host receives no status from it.
	/// </summary>
	[GuidAttribute("44B0CAB3-6DF8-4931-9064-8FD18AFBC88E")]
	[InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsTextBufferEvents
	{
		/// <summary>
		/// The GUID is passed by reference as a pointer and is marked In.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		void OnNewLanguageService([In] ref System.Guid sidLangServiceID);
	}

	/// <summary>
	/// Gets, sets or locks the IVsTextLines buffer behind an object.
	/// </summary>
	[Guid("76A3B2C0-C743-11d0-A7A6-00A0C9110051")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsTextBufferProvider
	{
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetTextBuffer([MarshalAs(UnmanagedType.Interface)] out IVsTextLines buffer);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetTextBuffer([MarshalAs(UnmanagedType.Interface)] IVsTextLines buffer);

		/// <summary>
		/// The @ prefix lets the C# keyword lock serve as the parameter name, and the value goes as
		/// a 4-byte BOOL.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int LockTextBuffer([MarshalAs(UnmanagedType.Bool)] bool @lock);
	}

	[Guid("F229A34E-5880-4C20-94C3-717CF4BE1FDA")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsTextBufferTempInit
	{
		/// <summary>
		/// init is an untyped pointer, so the caller owns the layout and lifetime of whatever it
		/// points to.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int InitializeContentEx(System.IntPtr init);
	}

	/// <summary>
	/// Colorizer state access, covering line-range recolorizing and reading the state at the start
	/// of a line.
	/// </summary>
	[Guid("A7A64DE3-9B5C-47F0-ABAD-0AEDBD6CC057")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsTextColorState
	{
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int ReColorizeLines(int topLine, int bottomLine);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetColorStateAtStartOfLine(int line, out int state);
	}
	
	/// <summary>
	/// Maps a category GUID to its property container. The category is passed by ref, so it goes to
	/// the callee as a pointer.
	/// </summary>
	[Guid("A6078038-D578-4F32-B9B2-C83E1726454D"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
	public interface IVsTextEditorPropertyCategoryContainer
	{
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetPropertyCategory(ref Guid category, [MarshalAs(UnmanagedType.Interface)] out IVsTextEditorPropertyContainer properties);
	}

	[Guid("7669CC95-4640-461C-8158-16F65265D77C"), ComVisible(true), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IVsTextEditorPropertyContainer
	{
		/// <summary>
		/// value is marshaled as a VARIANT and arrives as the matching boxed managed type.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int GetProperty(VSEDITPROPID propId, out object value);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int SetProperty(VSEDITPROPID propId, object value);

		[MethodImpl(MethodImplOptions.PreserveSig)]
		int RemoveProperty(VSEDITPROPID propId);
	}
	
	[Guid("0BF16544-9CEC-40E1-80B1-E467E21B97FE")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsTextFind
	{
		/// <summary>
		/// The start and end line/index pairs bound the search, and the match position comes back
		/// through piLine and piCol.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int Find([In, MarshalAs(UnmanagedType.LPWStr)] string pszText, [In]int iStartLine, [In]int iStartIndex, [In]int iEndLine, [In]int iEndIndex, [In]TextFindMode iFlags, out int piLine, out int piCol);
	}

	[Guid("1A705427-815C-4DB6-9B5C-6D45CDDDD0C4")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComVisible(true)]
	public interface IVsTextHidingLayerModule
	{
		/// <summary>
		/// The span is passed by pointer, and nothing is copied back because it is marked In.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig)]
		int MakeBaseSpanVisible([In] ref TextSpan pBaseSpan);
	}
}

#pragma warning restore 1591
