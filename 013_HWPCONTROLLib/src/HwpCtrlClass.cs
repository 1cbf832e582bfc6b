/*
 * Exposes a registered COM control to managed code as a class whose members are all extern stubs
 * that the runtime routes to the COM object, so no method body here runs managed logic.
 * Constructing the class makes the runtime create the COM object from the class Guid, and that
 * throws a COMException when the class is not registered. Each member is bound by its DispId:
 * strings cross as BSTR, object parameters as VARIANT and object returns as IDispatch wrappers.
 * Events come through _DHwpCtrlEvents_Event, backed by the source interface named in the
 * attribute's double-null-terminated list, and ClassInterfaceType.None means callers see only the
 * implemented interfaces.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace HWPCONTROLLib
{
    [ComImport]
    [Guid("BD9C32DE-3155-4691-8972-097D53B10052")]
    [ComSourceInterfaces("HWPCONTROLLib._DHwpCtrlEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
    public partial class HwpCtrlClass : _DHwpCtrl, HwpCtrl, _DHwpCtrlEvents_Event
    {
        /// <summary>
        /// The DispId is the number the control's dispatch table uses for this member, so it must
        /// stay equal to the control's own number; changing it would send the call to a different
        /// member or to none. If option is left out, Type.Missing is passed, and the marshaler
        /// turns that into a VARIANT marked as a missing parameter, not into null or zero.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void Clear([Optional][MarshalAs(UnmanagedType.Struct)] object option);

        /// <summary>
        /// The control's object comes back as an IDispatch-backed runtime callable wrapper typed as
        /// object, so its members are reached by late binding such as dynamic, not through
        /// compile-time types here. PreserveSig makes the runtime use this signature as declared
        /// instead of rewriting it into an HRESULT plus an out value.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(17)]
        public extern virtual object CreateAction([MarshalAs(UnmanagedType.BStr)] string actid);

        /// <summary>
        /// Only Path is required. pgno, resolution, depth and format are VARIANTs, so each can be
        /// an int, a string or left out, and named arguments let a caller skip middle ones:
        /// CreatePageImage(path, depth: d) sends pgno, resolution and format as missing.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        public extern virtual bool CreatePageImage([MarshalAs(UnmanagedType.BStr)] string Path, [Optional][MarshalAs(UnmanagedType.Struct)] object pgno, [Optional][MarshalAs(UnmanagedType.Struct)] object resolution, [Optional][MarshalAs(UnmanagedType.Struct)] object depth, [Optional][MarshalAs(UnmanagedType.Struct)] object format);

        /// <summary>
        /// The marshaling matches CreateAction: setid goes as a BSTR, and the result is a
        /// late-bound IDispatch wrapper that holds the COM object until the garbage collector or
        /// Marshal.ReleaseComObject releases it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(19)]
        public extern virtual object CreateSet([MarshalAs(UnmanagedType.BStr)] string setid);

        /// <summary>
        /// The bool return is marshaled as a VARIANT_BOOL, the COM interop default for bool.
        /// </summary>
        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool FieldExist([MarshalAs(UnmanagedType.BStr)] string field);

        /// <summary>
        /// Both arguments are optional VARIANTs, so GetFieldList() sends two missing markers and
        /// leaves their meaning to the control. The list returns as one BSTR, not an array, so any
        /// splitting is up to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(21)]
        public extern virtual string GetFieldList([Optional][MarshalAs(UnmanagedType.Struct)] object number, [Optional][MarshalAs(UnmanagedType.Struct)] object option);

        /// <summary>
        /// fieldlist is a single BSTR, so several names must be joined into that one string in the
        /// form the control expects. The reply is likewise one string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(22)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual string GetFieldText([MarshalAs(UnmanagedType.BStr)] string fieldlist);

        /// <summary>
        /// This has the same shape as Open and SaveAs: a required path BSTR, then format and arg as
        /// optional VARIANTs.
        /// </summary>
        [DispId(23)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool Insert([MarshalAs(UnmanagedType.BStr)] string Path, [Optional][MarshalAs(UnmanagedType.Struct)] object format, [Optional][MarshalAs(UnmanagedType.Struct)] object arg);

        /// <summary>
        /// initparam is optional and is sent as a missing VARIANT when left out. The returned
        /// IDispatch wrapper is the kind of value that DeleteCtrl, GetMemoString and the two offset
        /// methods accept as ctrl.
        /// </summary>
        [DispId(24)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public extern virtual object InsertCtrl([MarshalAs(UnmanagedType.BStr)] string ctrlid, [Optional][MarshalAs(UnmanagedType.Struct)] object initparam);

        /// <summary>
        /// text, start and select are VARIANTs, so bools or ints pass without conversion in this
        /// wrapper. MoveToFieldEx and MoveToMetatag have the same parameter types.
        /// </summary>
        [DispId(25)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool MoveToField([MarshalAs(UnmanagedType.BStr)] string field, [Optional][MarshalAs(UnmanagedType.Struct)] object text, [Optional][MarshalAs(UnmanagedType.Struct)] object start, [Optional][MarshalAs(UnmanagedType.Struct)] object select);

        /// <summary>
        /// Open(path) alone sends format and arg as missing VARIANTs. Passing null instead sends an
        /// empty VARIANT, which is a different value on the COM side.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        public extern virtual bool Open([MarshalAs(UnmanagedType.BStr)] string Path, [Optional][MarshalAs(UnmanagedType.Struct)] object format, [Optional][MarshalAs(UnmanagedType.Struct)] object arg);

        /// <summary>
        /// Both arguments are plain required BSTRs with no optional parts, and the call returns
        /// nothing that would confirm the write.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        public extern virtual void PutFieldText([MarshalAs(UnmanagedType.BStr)] string fieldlist, [MarshalAs(UnmanagedType.BStr)] string textlist);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        public extern virtual void RenameField([MarshalAs(UnmanagedType.BStr)] string oldname, [MarshalAs(UnmanagedType.BStr)] string newname);

        /// <summary>
        /// Run sends only the id string and returns nothing, while CreateAction at DispId 17 takes
        /// an actid of the same type and hands back an object.
        /// </summary>
        [DispId(29)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void Run([MarshalAs(UnmanagedType.BStr)] string actid);

        /// <summary>
        /// save_if_dirty is the only parameter and is optional, so Save() sends it as a missing
        /// VARIANT rather than as false.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(30)]
        public extern virtual bool Save([Optional][MarshalAs(UnmanagedType.Struct)] object save_if_dirty);

        /// <summary>
        /// As with Open, format and arg may be left out. Path is marshaled as a BSTR for the
        /// duration of the call.
        /// </summary>
        [DispId(31)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool SaveAs([MarshalAs(UnmanagedType.BStr)] string Path, [Optional][MarshalAs(UnmanagedType.Struct)] object format, [Optional][MarshalAs(UnmanagedType.Struct)] object arg);

        /// <summary>
        /// Unlike Open, both szFileName and szFileType are required BSTRs, so a caller with no type
        /// must still pass a string.
        /// </summary>
        [DispId(32)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool OpenDocument([MarshalAs(UnmanagedType.BStr)] string szFileName, [MarshalAs(UnmanagedType.BStr)] string szFileType);

        /// <summary>
        /// This mirrors the two required strings of OpenDocument. Save and SaveAs are the
        /// VARIANT-based alternatives with optional parts.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(33)]
        public extern virtual bool SaveDocument([MarshalAs(UnmanagedType.BStr)] string szFileName, [MarshalAs(UnmanagedType.BStr)] string szFileType);

        [DispId(34)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool InsertDocument([MarshalAs(UnmanagedType.BStr)] string szFileName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(35)]
        public extern virtual bool PrintDocument();

        /// <summary>
        /// varID has no Optional attribute, so callers must pass an argument. Type.Missing sends a
        /// missing-parameter VARIANT explicitly when no value applies.
        /// </summary>
        [DispId(36)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool SetToolBar(int lToolBarID, [MarshalAs(UnmanagedType.Struct)] object varID);

        /// <summary>
        /// bShow is an int, not a bool, so the control receives the 32-bit integer exactly as
        /// passed, for example 1 or 0, with no VARIANT_BOOL conversion. ShowStatusBar,
        /// ShowVerticalScroll, ShowHorizontalScroll, ShowCaret and ShowPageTooltip take the same
        /// kind of int flag.
        /// </summary>
        [DispId(37)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool ShowToolBar(int bShow);

        /// <summary>
        /// All eight parameters after Path are optional, so named arguments are the practical way
        /// to set only a few. InsertPicture(path, width: w, height: h) sends embedded, sizeOption,
        /// reverse, watermark and effect as missing VARIANTs. The result is an IDispatch wrapper,
        /// not a bool.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(38)]
        public extern virtual object InsertPicture([MarshalAs(UnmanagedType.BStr)] string Path, [Optional][MarshalAs(UnmanagedType.Struct)] object embedded, [Optional][MarshalAs(UnmanagedType.Struct)] object sizeOption, [Optional][MarshalAs(UnmanagedType.Struct)] object reverse, [Optional][MarshalAs(UnmanagedType.Struct)] object watermark, [Optional][MarshalAs(UnmanagedType.Struct)] object effect, [Optional][MarshalAs(UnmanagedType.Struct)] object width, [Optional][MarshalAs(UnmanagedType.Struct)] object height);

        /// <summary>
        /// direction is required, while memo and name are optional VARIANTs. SetCurFieldName also
        /// takes memo and direction, but puts fieldname first and makes every other argument
        /// optional.
        /// </summary>
        [DispId(39)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool CreateField([MarshalAs(UnmanagedType.BStr)] string direction, [Optional][MarshalAs(UnmanagedType.Struct)] object memo, [Optional][MarshalAs(UnmanagedType.Struct)] object name);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(40)]
        public extern virtual void SetClientName([MarshalAs(UnmanagedType.BStr)] string szClient);

        /// <summary>
        /// Every argument is an optional VARIANT, so MovePos() with none is a valid call.
        /// SelectText and SetPos instead take plain ints that must all be given.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(41)]
        public extern virtual bool MovePos([Optional][MarshalAs(UnmanagedType.Struct)] object moveID, [Optional][MarshalAs(UnmanagedType.Struct)] object para, [Optional][MarshalAs(UnmanagedType.Struct)] object pos);

        /// <summary>
        /// The four ints go by value in the order spara, spos, epara, epos. Because all four are
        /// ints, a call with swapped arguments still compiles but sends different coordinates.
        /// </summary>
        [DispId(42)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool SelectText(int spara, int spos, int epara, int epos);

        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(43)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual string GetCurFieldName([Optional][MarshalAs(UnmanagedType.Struct)] object option);

        [DispId(44)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool SetCurFieldName([MarshalAs(UnmanagedType.BStr)] string fieldname, [Optional][MarshalAs(UnmanagedType.Struct)] object option, [Optional][MarshalAs(UnmanagedType.Struct)] object direction, [Optional][MarshalAs(UnmanagedType.Struct)] object memo);

        /// <summary>
        /// ctrl is marshaled as IDispatch. Passing the wrapper that InsertCtrl returned hands the
        /// underlying COM object back to the control.
        /// </summary>
        [DispId(45)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool DeleteCtrl([MarshalAs(UnmanagedType.IDispatch)] object ctrl);

        /// <summary>
        /// All six parameters are optional VARIANTs, so InitScan() alone is valid and sends six
        /// missing markers. Here spara, spos, epara and epos are VARIANTs, not the plain ints that
        /// SelectText takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(46)]
        public extern virtual bool InitScan([Optional][MarshalAs(UnmanagedType.Struct)] object option, [Optional][MarshalAs(UnmanagedType.Struct)] object range, [Optional][MarshalAs(UnmanagedType.Struct)] object spara, [Optional][MarshalAs(UnmanagedType.Struct)] object spos, [Optional][MarshalAs(UnmanagedType.Struct)] object epara, [Optional][MarshalAs(UnmanagedType.Struct)] object epos);

        /// <summary>
        /// text is a ref BSTR: the caller's current string goes in, and whatever the control writes
        /// replaces it on return, while the int result comes back separately. C# requires a ref
        /// argument to be assigned first, for example to null.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(47)]
        public extern virtual int GetText([MarshalAs(UnmanagedType.BStr)] ref string text);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(48)]
        public extern virtual void ReleaseScan();

        [DispId(49)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void LockCommand([MarshalAs(UnmanagedType.BStr)] string actionID, int @lock);

        [DispId(50)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool IsCommandLock([MarshalAs(UnmanagedType.BStr)] string actionID);

        /// <summary>
        /// szfilterlist is in and out, like the text parameter of GetText, and flags is a required
        /// VARIANT with no Optional attribute.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(51)]
        public extern virtual bool GetFilterList([MarshalAs(UnmanagedType.BStr)] ref string szfilterlist, [MarshalAs(UnmanagedType.Struct)] object flags);

        /// <summary>
        /// All three ints are ref, so their current values go to the control and the control's
        /// values come back in place. The variables must be assigned before the call, for example
        /// to 0.
        /// </summary>
        [DispId(52)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void GetPos(ref int list, ref int para, ref int pos);

        /// <summary>
        /// This takes by value the same list, para, pos triple that GetPos fills by reference, so
        /// values read with GetPos can be passed straight back here.
        /// </summary>
        [DispId(53)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool SetPos(int list, int para, int pos);

        /// <summary>
        /// There are eight ref parameters: six ints, over as a 16-bit short, and ctrlname as an
        /// in/out BSTR. Each argument must be an assigned variable of exactly that type, so an int
        /// variable cannot stand in for over.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(54)]
        public extern virtual bool KeyIndicator(ref int seccnt, ref int secno, ref int prnpageno, ref int colno, ref int line, ref int pos, ref short over, [MarshalAs(UnmanagedType.BStr)] ref string ctrlname);

        /// <summary>
        /// actid and bWithKey go in by value, while bEnabled, bChecked, bRadio and szText come back
        /// by reference. The three flags are ints, so compare them with 0 rather than treating them
        /// as bools.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(55)]
        public extern virtual bool GetActionCmdUIStatus([MarshalAs(UnmanagedType.BStr)] string actid, int bWithKey, ref int bEnabled, ref int bChecked, ref int bRadio, [MarshalAs(UnmanagedType.BStr)] ref string szText);

        /// <summary>
        /// remove and add are plain ints passed in that order. ModifyMetatagProperties has the same
        /// string, int, int shape.
        /// </summary>
        [DispId(57)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int ModifyFieldProperties([MarshalAs(UnmanagedType.BStr)] string field, int remove, int add);

        /// <summary>
        /// The position comes back as an IDispatch object instead of the three ref ints of GetPos,
        /// and SetPosBySet takes that kind of object as its pos argument.
        /// </summary>
        [DispId(58)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual object GetPosBySet();

        [DispId(59)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool SetPosBySet([MarshalAs(UnmanagedType.IDispatch)] object pos);

        /// <summary>
        /// text goes in as IDispatch and the only result is an int, so this signature has no string
        /// output, unlike the ref BSTR of GetText.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(60)]
        public extern virtual int GetTextBySet([MarshalAs(UnmanagedType.IDispatch)] object text);

        /// <summary>
        /// bordertype and Path are both required and come first. Since both are strings, a call
        /// with them swapped still compiles, so their order matters. Six optional VARIANTs follow.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(61)]
        public extern virtual bool InsertBackgroundPicture([MarshalAs(UnmanagedType.BStr)] string bordertype, [MarshalAs(UnmanagedType.BStr)] string Path, [Optional][MarshalAs(UnmanagedType.Struct)] object embedded, [Optional][MarshalAs(UnmanagedType.Struct)] object filloption, [Optional][MarshalAs(UnmanagedType.Struct)] object watermark, [Optional][MarshalAs(UnmanagedType.Struct)] object effect, [Optional][MarshalAs(UnmanagedType.Struct)] object brightness, [Optional][MarshalAs(UnmanagedType.Struct)] object contrast);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(62)]
        public extern virtual int SetFieldViewOption(int option);

        /// <summary>
        /// The result is a VARIANT converted to whatever managed type matches its content, so its
        /// type is known only at run time and needs a check before a cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(63)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public extern virtual object GetTextFile([MarshalAs(UnmanagedType.BStr)] string format, [MarshalAs(UnmanagedType.BStr)] string option);

        /// <summary>
        /// data is a required VARIANT, so a string or an array passes through this wrapper without
        /// conversion. The int return is the only result.
        /// </summary>
        [DispId(64)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int SetTextFile([MarshalAs(UnmanagedType.Struct)] object data, [MarshalAs(UnmanagedType.BStr)] string format, [MarshalAs(UnmanagedType.BStr)] string option);

        /// <summary>
        /// Xrelto and Yrelto are plain ints. The result is an IDispatch wrapper, not coordinates,
        /// so values must be read from its members by late binding.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(65)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public extern virtual object GetMousePos(int Xrelto, int Yrelto);

        [DispId(66)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool ShowStatusBar(int Show);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(67)]
        public extern virtual object GetFileInfo([MarshalAs(UnmanagedType.BStr)] string FileName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(68)]
        public extern virtual string SaveState([MarshalAs(UnmanagedType.BStr)] string FileName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(69)]
        public extern virtual bool LoadState([MarshalAs(UnmanagedType.BStr)] string FileName);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(70)]
        public extern virtual bool ReplaceAction([MarshalAs(UnmanagedType.BStr)] string OldActionID, [MarshalAs(UnmanagedType.BStr)] string NewActionID);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(74)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public extern virtual object GetMessageSet();

        [DispId(75)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public extern virtual object GetViewStatus(int nType);

        /// <summary>
        /// ModuleData is a required VARIANT, while ModuleType is a BSTR.
        /// </summary>
        [DispId(76)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool RegisterModule([MarshalAs(UnmanagedType.BStr)] string ModuleType, [MarshalAs(UnmanagedType.Struct)] object ModuleData);

        /// <summary>
        /// The signature equals that of MoveToField, so on the COM side only DispId 77 versus 25
        /// tells the two apart, and those ids must not be swapped.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(77)]
        public extern virtual bool MoveToFieldEx([MarshalAs(UnmanagedType.BStr)] string field, [Optional][MarshalAs(UnmanagedType.Struct)] object text, [Optional][MarshalAs(UnmanagedType.Struct)] object start, [Optional][MarshalAs(UnmanagedType.Struct)] object select);

        /// <summary>
        /// saveinterval is an int passed as is. This wrapper applies no unit or range check.
        /// </summary>
        [DispId(15059)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool SetAutoSave([MarshalAs(UnmanagedType.BStr)] string FileName, int saveinterval);

        /// <summary>
        /// Like GetTextFile, this returns a VARIANT, so the attribute's managed type depends on the
        /// control's value. SetFormObjectAttr takes a value back as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(15060)]
        public extern virtual object GetFormObjectAttr([MarshalAs(UnmanagedType.BStr)] string formname, [MarshalAs(UnmanagedType.BStr)] string attrname);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15061)]
        public extern virtual bool SetFormObjectAttr([MarshalAs(UnmanagedType.BStr)] string formname, [MarshalAs(UnmanagedType.BStr)] string attrname, [MarshalAs(UnmanagedType.Struct)] object value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15062)]
        public extern virtual bool PreviewCommand(int previewmode);

        /// <summary>
        /// The six ref ints work the same way as in GetPos, and each must be an assigned int
        /// variable before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15063)]
        public extern virtual bool GetSelectedPos(ref int slist, ref int spara, ref int spos, ref int elist, ref int epara, ref int epos);

        /// <summary>
        /// sset and eset are both IDispatch inputs and the only return is a bool. This is the
        /// set-object form of the six ref ints of GetSelectedPos.
        /// </summary>
        [DispId(15064)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool GetSelectedPosBySet([MarshalAs(UnmanagedType.IDispatch)] object sset, [MarshalAs(UnmanagedType.IDispatch)] object eset);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15065)]
        public extern virtual int GetTableCellAddr(int type);

        /// <summary>
        /// filepath, overwirte and infolock are required. writer and description are optional
        /// VARIANTs that can be left out together or set one at a time by name.
        /// </summary>
        [DispId(15066)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool VersionSave([MarshalAs(UnmanagedType.BStr)] string filepath, int overwirte, int infolock, [Optional][MarshalAs(UnmanagedType.Struct)] object writer, [Optional][MarshalAs(UnmanagedType.Struct)] object description);

        [DispId(15067)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool VersionDelete(int index);

        [DispId(15068)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public extern virtual object MakeVersionDiffAll([Optional][MarshalAs(UnmanagedType.Struct)] object filepath);

        /// <summary>
        /// index goes to the control unchanged, and no range check happens in this wrapper.
        /// GetVersionHistoryCount below returns an int of the same type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(15069)]
        public extern virtual object GetVersionInfo(int index);

        [DispId(15070)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int GetVersionHistoryCount();

        [DispId(15071)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetScriptSource([MarshalAs(UnmanagedType.BStr)] string filepath);

        /// <summary>
        /// FunctionName is a BSTR, while uMacroType and uScriptType are plain ints passed
        /// unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15072)]
        public extern virtual bool RunScriptMacro([MarshalAs(UnmanagedType.BStr)] string FunctionName, int uMacroType, int uScriptType);

        /// <summary>
        /// menuidx travels as a BSTR, not an int, and menutype is a plain int. RemoveMenu takes the
        /// same menuidx and menutype pair.
        /// </summary>
        [DispId(15073)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool InsertMenu([MarshalAs(UnmanagedType.BStr)] string menuidx, [MarshalAs(UnmanagedType.BStr)] string menustr, [MarshalAs(UnmanagedType.BStr)] string actionstr, int menutype);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15074)]
        public extern virtual bool RemoveMenu([MarshalAs(UnmanagedType.BStr)] string menuidx, int menutype);

        /// <summary>
        /// pgno is a required int, while option is an optional VARIANT. The page text comes back as
        /// one BSTR.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(15075)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual string GetPageText(int pgno, [Optional][MarshalAs(UnmanagedType.Struct)] object option);

        /// <summary>
        /// lpImagePath, pgno, index, x and y are required, while width and height are optional
        /// VARIANTs, so SetBarCodeImage(path, p, i, x, y) sends both sizes as missing.
        /// </summary>
        [DispId(15076)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool SetBarCodeImage([MarshalAs(UnmanagedType.BStr)] string lpImagePath, int pgno, int index, int x, int y, [Optional][MarshalAs(UnmanagedType.Struct)] object width, [Optional][MarshalAs(UnmanagedType.Struct)] object height);

        [DispId(15077)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int GetMessageBoxMode();

        /// <summary>
        /// mode is passed as an int, and the int returned is the same type that GetMessageBoxMode
        /// returns.
        /// </summary>
        [DispId(15078)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int SetMessageBoxMode(int mode);

        [DispId(15079)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool ExportStyle([MarshalAs(UnmanagedType.IDispatch)] object styleset);

        /// <summary>
        /// Like ExportStyle, this takes styleset as IDispatch, so one object of that kind fits both
        /// calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15080)]
        public extern virtual bool ImportStyle([MarshalAs(UnmanagedType.IDispatch)] object styleset);

        [DispId(15081)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual string GetBinDataPath(int binid);

        /// <summary>
        /// The four path strings come in a fixed order: srcFilePath, tgtFilePath,
        /// srcResultFilePath, tgtResultFilePath. All are strings, so a call in the wrong order
        /// still compiles. viewWithMemo is an int, and the result is an int, not a bool.
        /// </summary>
        [DispId(15082)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int MakeDocumentDiff([MarshalAs(UnmanagedType.BStr)] string srcFilePath, [MarshalAs(UnmanagedType.BStr)] string tgtFilePath, [MarshalAs(UnmanagedType.BStr)] string srcResultFilePath, [MarshalAs(UnmanagedType.BStr)] string tgtResultFilePath, int viewWithMemo);

        /// <summary>
        /// This is shaped like MakeDocumentDiff, but takes a single mergeResultFilePath in place of
        /// the two result paths.
        /// </summary>
        [DispId(15083)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int MakeDocumentMergeDiff([MarshalAs(UnmanagedType.BStr)] string srcFilePath, [MarshalAs(UnmanagedType.BStr)] string tgtFilePath, [MarshalAs(UnmanagedType.BStr)] string mergeResultFilePath, int viewWithMemo);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15084)]
        public extern virtual bool IsSpellCheckCompleted();

        [DispId(15085)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetHeadingString();

        [DispId(15086)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public extern virtual object GetContextMenu([MarshalAs(UnmanagedType.BStr)] string contextID);

        [DispId(15087)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int SetPrivateInfoPassword([MarshalAs(UnmanagedType.BStr)] string password);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15088)]
        public extern virtual int RegisterPrivateInfoPattern(int PrivateType, [MarshalAs(UnmanagedType.BStr)] string PrivatePattern);

        /// <summary>
        /// PrivateString is optional, so FindPrivateInfo(t) sends it as a missing VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15089)]
        public extern virtual int FindPrivateInfo(int PrivateType, [Optional][MarshalAs(UnmanagedType.Struct)] object PrivateString);

        /// <summary>
        /// PotectingChar is a BSTR, so even a single character travels as a string.
        /// PrivatePatternType is optional.
        /// </summary>
        [DispId(15090)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int ProtectPrivateInfo([MarshalAs(UnmanagedType.BStr)] string PotectingChar, [Optional][MarshalAs(UnmanagedType.Struct)] object PrivatePatternType);

        /// <summary>
        /// ctrl is IDispatch and relTo is a plain int. GetCtrlVerticalOffset below has the same
        /// shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15091)]
        public extern virtual int GetCtrlHorizontalOffset([MarshalAs(UnmanagedType.IDispatch)] object ctrl, int relTo);

        [DispId(15092)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int GetCtrlVerticalOffset([MarshalAs(UnmanagedType.IDispatch)] object ctrl, int relTo);

        /// <summary>
        /// The solar date goes in by value, and the lunar date comes back through ref ints. lLeap
        /// is a ref bool, which COM interop marshals as a VARIANT_BOOL, while LunarToSolar takes
        /// its leap flag as an int.
        /// </summary>
        [DispId(15093)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool SolarToLunar(int sYear, int sMonth, int sDay, ref int lYear, ref int lMonth, ref int lDay, ref bool lLeap);

        /// <summary>
        /// The converted date comes back as an IDispatch wrapper instead of through ref parameters.
        /// </summary>
        [DispId(15094)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual object SolarToLunarBySet(int sYear, int sMonth, int sDay);

        /// <summary>
        /// Here lLeap is an int input, not a bool, so the caller supplies an integer. The solar
        /// date comes back through three ref ints that must be assigned before the call.
        /// </summary>
        [DispId(15095)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool LunarToSolar(int lYear, int lMonth, int lDay, int lLeap, ref int sYear, ref int sMonth, ref int sDay);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [DispId(15096)]
        public extern virtual object LunarToSolarBySet(int lYear, int lMonth, int lDay, int lLeap);

        [DispId(15097)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void ShowVerticalScroll(int bShow);

        [DispId(15098)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void ShowHorizontalScroll(int bShow);

        [DispId(15099)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void ShowCaret(int bShow);

        [DispId(15100)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void ShowPageTooltip(int bShow);

        /// <summary>
        /// The first five parameters match CreatePageImage, followed by a trailing optional options
        /// VARIANT, at a separate DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15101)]
        public extern virtual bool CreatePageImageEx([MarshalAs(UnmanagedType.BStr)] string Path, [Optional][MarshalAs(UnmanagedType.Struct)] object pgno, [Optional][MarshalAs(UnmanagedType.Struct)] object resolution, [Optional][MarshalAs(UnmanagedType.Struct)] object depth, [Optional][MarshalAs(UnmanagedType.Struct)] object format, [Optional][MarshalAs(UnmanagedType.Struct)] object options);

        [DispId(15102)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void SetUserCodeMapFile([MarshalAs(UnmanagedType.Struct)] object data);

        /// <summary>
        /// The result is a VARIANT, the same representation that SetUserCodeMapFile accepts as
        /// data.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15103)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public extern virtual object GetUserCodeMapFile();

        /// <summary>
        /// ctrl is marshaled as IDispatch, as in DeleteCtrl, and the result is a single BSTR.
        /// </summary>
        [DispId(15104)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetMemoString([MarshalAs(UnmanagedType.IDispatch)] object ctrl);

        /// <summary>
        /// langid here is an optional VARIANT, while ReplaceFont takes langid as a plain int.
        /// </summary>
        [DispId(15105)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetFontList([Optional][MarshalAs(UnmanagedType.Struct)] object langid);

        /// <summary>
        /// All five arguments are required: langid comes first, then two font-name BSTRs, each
        /// followed by its int type.
        /// </summary>
        [DispId(15106)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool ReplaceFont(int langid, [MarshalAs(UnmanagedType.BStr)] string desFontName, int desFontType, [MarshalAs(UnmanagedType.BStr)] string newFontName, int newFontType);

        [DispId(15107)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool ScanFont();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15108)]
        public extern virtual bool SetViewFocus();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15109)]
        public extern virtual bool FileTranslate([MarshalAs(UnmanagedType.BStr)] string curLang, [MarshalAs(UnmanagedType.BStr)] string transLang);

        [DispId(15110)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual string GetTranslateLangList([MarshalAs(UnmanagedType.BStr)] string curLang);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15111)]
        public extern virtual bool SetCurMetatagName([MarshalAs(UnmanagedType.BStr)] string tag);

        [DispId(15112)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetCurMetatagName();

        [DispId(15113)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void RenameMetatag([MarshalAs(UnmanagedType.BStr)] string oldtag, [MarshalAs(UnmanagedType.BStr)] string newtag);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15114)]
        public extern virtual bool MetatagExist([MarshalAs(UnmanagedType.BStr)] string tag);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15115)]
        public extern virtual bool MoveToMetatag([MarshalAs(UnmanagedType.BStr)] string tag, [Optional][MarshalAs(UnmanagedType.Struct)] object text, [Optional][MarshalAs(UnmanagedType.Struct)] object start, [Optional][MarshalAs(UnmanagedType.Struct)] object select);

        [DispId(15116)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string GetMetatagNameText([MarshalAs(UnmanagedType.BStr)] string tag);

        /// <summary>
        /// Like PutFieldText, this takes two required BSTRs and returns nothing.
        /// </summary>
        [DispId(15117)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void PutMetatagNameText([MarshalAs(UnmanagedType.BStr)] string tag, [MarshalAs(UnmanagedType.BStr)] string text);

        /// <summary>
        /// The optional number and option VARIANTs are the same as in GetFieldList, and the list
        /// returns as one BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(15118)]
        public extern virtual string GetMetatagList([Optional][MarshalAs(UnmanagedType.Struct)] object number, [Optional][MarshalAs(UnmanagedType.Struct)] object option);

        /// <summary>
        /// The string, int, int shape matches ModifyFieldProperties.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15119)]
        public extern virtual int ModifyMetatagProperties([MarshalAs(UnmanagedType.BStr)] string tag, int remove, int add);

        /// <summary>
        /// format and fullsave are [Optional] ints with no default attribute, so an omitted one
        /// arrives as 0, not as the missing VARIANT that the object parameters send.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15120)]
        public extern virtual bool GetCtrlToPicture([MarshalAs(UnmanagedType.BStr)] string Path, [Optional] int format, [Optional] int fullsave);

        /// <summary>
        /// reverse is the only parameter and is optional, so the call works with no arguments. The
        /// result is an int.
        /// </summary>
        [DispId(16000)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int ConvertPUAHangulToUnicode([Optional][MarshalAs(UnmanagedType.Struct)] object reverse);

        /// <summary>
        /// DispId -552 is the standard OLE control id for showing an about box, so containers can
        /// call it by that fixed id whatever the member's name.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void AboutBox();
    }
}
