/*
 * Declares the late-bound COM dispatch interface of a document control, so managed code can drive
 * that control through IDispatch. Each member is a runtime-supplied stub with no managed body. A
 * call becomes IDispatch::Invoke with the member's DispId, so the DispId values bind each call to
 * the control, not the declaration order or the C# names. Strings cross as BSTRs, and object
 * parameters and results cross as VARIANTs or IDispatch pointers, as each MarshalAs marks. Members
 * that return IDispatch hand back further late-bound objects, reached only through dynamic or
 * reflection. Optional object arguments that a caller leaves out reach the control as
 * missing-argument VARIANTs, and ref parameters carry back values the control writes.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace HWPCONTROLLib
{
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    [Guid("377C0BC8-E22C-45ED-851A-FBA0208DDC23")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public partial interface _DHwpCtrl
    {
        /// <summary>
        /// InternalCall together with ComImport means the runtime supplies the body. If a C# caller
        /// omits option, the compiler passes Type.Missing, and that reaches the control as a
        /// not-found argument, not as null.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(16)]
        void Clear([MarshalAs(UnmanagedType.Struct), Optional] object option);

        /// <summary>
        /// DispId 0x11 is 17, right after Clear's 16. The hex and decimal forms mixed through this
        /// file belong to one numbering. The result is a bare IDispatch pointer surfaced as object,
        /// so its members are reachable only by late binding.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x11)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object CreateAction([MarshalAs(UnmanagedType.BStr)] string actid);

        /// <summary>
        /// All four trailing VARIANTs are optional, so named arguments let a caller set only one.
        /// For example, CreatePageImage(path, format: f) sends pgno, resolution and depth as
        /// missing arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x12)]
        bool CreatePageImage([MarshalAs(UnmanagedType.BStr)] string Path, [MarshalAs(UnmanagedType.Struct), Optional] object pgno, [MarshalAs(UnmanagedType.Struct), Optional] object resolution, [MarshalAs(UnmanagedType.Struct), Optional] object depth, [MarshalAs(UnmanagedType.Struct), Optional] object format);

        /// <summary>
        /// The returned object is untyped here as well, so a misspelled member name used on it
        /// through dynamic fails only at run time, not at compile time.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x13)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object CreateSet([MarshalAs(UnmanagedType.BStr)] string setid);

        /// <summary>
        /// DispId 20 is 0x14, which continues the sequence between 0x13 and 0x15. The bool result
        /// crosses dispatch as a VARIANT_BOOL and is converted by the marshaler.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(20)]
        bool FieldExist([MarshalAs(UnmanagedType.BStr)] string field);

        /// <summary>
        /// Both arguments are optional VARIANTs. A null BSTR comes back as a null string and an
        /// empty one as "", so a caller testing only for null should also handle the empty string.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x15)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetFieldList([MarshalAs(UnmanagedType.Struct), Optional] object number, [MarshalAs(UnmanagedType.Struct), Optional] object option);

        /// <summary>
        /// A single BSTR goes in and a single BSTR comes out, so any structure inside either string
        /// is left for the caller to build and parse.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x16)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetFieldText([MarshalAs(UnmanagedType.BStr)] string fieldlist);

        /// <summary>
        /// Takes the same parameter shape as Open and SaveAs: a required Path BSTR followed by
        /// optional format and arg VARIANTs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x17)]
        bool Insert([MarshalAs(UnmanagedType.BStr)] string Path, [MarshalAs(UnmanagedType.Struct), Optional] object format, [MarshalAs(UnmanagedType.Struct), Optional] object arg);

        /// <summary>
        /// initparam is an optional VARIANT. The returned IDispatch object matches the IDispatch
        /// type that DeleteCtrl, GetMemoString and the offset getters take, so it can be passed
        /// straight to them.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x18)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object InsertCtrl([MarshalAs(UnmanagedType.BStr)] string ctrlid, [MarshalAs(UnmanagedType.Struct), Optional] object initparam);

        /// <summary>
        /// text, start and select are VARIANTs, so the marshaler picks each VARIANT type from the
        /// runtime type of the boxed value. For example, true becomes VT_BOOL and 1 becomes VT_I4.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x19)]
        bool MoveToField([MarshalAs(UnmanagedType.BStr)] string field, [MarshalAs(UnmanagedType.Struct), Optional] object text, [MarshalAs(UnmanagedType.Struct), Optional] object start, [MarshalAs(UnmanagedType.Struct), Optional] object select);

        /// <summary>
        /// Returns bool. The path and the two optional VARIANTs are passed through unchanged for
        /// the control to interpret.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1a)]
        bool Open([MarshalAs(UnmanagedType.BStr)] string Path, [MarshalAs(UnmanagedType.Struct), Optional] object format, [MarshalAs(UnmanagedType.Struct), Optional] object arg);

        /// <summary>
        /// Returns nothing, so this call gives no in-band success flag, unlike most members here,
        /// which return bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1b)]
        void PutFieldText([MarshalAs(UnmanagedType.BStr)] string fieldlist, [MarshalAs(UnmanagedType.BStr)] string textlist);

        /// <summary>
        /// Both names travel as BSTRs. The same two-string shape is used by RenameMetatag.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1c)]
        void RenameField([MarshalAs(UnmanagedType.BStr)] string oldname, [MarshalAs(UnmanagedType.BStr)] string newname);

        /// <summary>
        /// Takes the same kind of actid string as CreateAction, but returns nothing and no action
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1d)]
        void Run([MarshalAs(UnmanagedType.BStr)] string actid);

        /// <summary>
        /// DispId 30 is 0x1e, between SetClientName's neighbours in hex. save_if_dirty is optional,
        /// so Save() with no arguments is legal C#.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(30)]
        bool Save([MarshalAs(UnmanagedType.Struct), Optional] object save_if_dirty);

        /// <summary>
        /// Same parameter list as Open and Insert, at its own DispId 0x1f (31).
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x1f)]
        bool SaveAs([MarshalAs(UnmanagedType.BStr)] string Path, [MarshalAs(UnmanagedType.Struct), Optional] object format, [MarshalAs(UnmanagedType.Struct), Optional] object arg);

        /// <summary>
        /// Both strings are required here, unlike Open, where format is optional. A caller must
        /// therefore always supply szFileType.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x20)]
        bool OpenDocument([MarshalAs(UnmanagedType.BStr)] string szFileName, [MarshalAs(UnmanagedType.BStr)] string szFileType);

        /// <summary>
        /// Mirrors OpenDocument's two required BSTRs at the next DispId, 0x21 (33).
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x21)]
        bool SaveDocument([MarshalAs(UnmanagedType.BStr)] string szFileName, [MarshalAs(UnmanagedType.BStr)] string szFileType);

        /// <summary>
        /// Only a file name is passed; no format argument exists in this signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x22)]
        bool InsertDocument([MarshalAs(UnmanagedType.BStr)] string szFileName);

        /// <summary>
        /// Takes no arguments, so the bool result is the only information returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x23)]
        bool PrintDocument();

        /// <summary>
        /// varID carries no Optional attribute, so C# callers must always supply it. lToolBarID
        /// travels as a 32-bit VT_I4.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x24)]
        bool SetToolBar(int lToolBarID, [MarshalAs(UnmanagedType.Struct)] object varID);

        /// <summary>
        /// bShow is an int, not a bool, so a C# bool must be converted, for example to 1 or 0,
        /// before the call. The same holds for the other Show members that take an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x25)]
        bool ShowToolBar(int bShow);

        /// <summary>
        /// Only Path is required. The seven trailing VARIANTs can be set selectively with named
        /// arguments, such as InsertPicture(p, width: w, height: h).
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x26)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object InsertPicture(
            [MarshalAs(UnmanagedType.BStr)] string Path,
            [MarshalAs(UnmanagedType.Struct), Optional] object embedded,
            [MarshalAs(UnmanagedType.Struct), Optional] object sizeOption,
            [MarshalAs(UnmanagedType.Struct), Optional] object reverse,
            [MarshalAs(UnmanagedType.Struct), Optional] object watermark,
            [MarshalAs(UnmanagedType.Struct), Optional] object effect,
            [MarshalAs(UnmanagedType.Struct), Optional] object width,
            [MarshalAs(UnmanagedType.Struct), Optional] object height);

        /// <summary>
        /// direction is a required BSTR, while memo and name are optional VARIANTs that can be
        /// skipped.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x27)]
        bool CreateField(
            [MarshalAs(UnmanagedType.BStr)] string direction,
            [MarshalAs(UnmanagedType.Struct), Optional] object memo,
            [MarshalAs(UnmanagedType.Struct), Optional] object name);

        /// <summary>
        /// DispId 40 is 0x28. The single BSTR is the only input and nothing is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(40)]
        void SetClientName([MarshalAs(UnmanagedType.BStr)] string szClient);

        /// <summary>
        /// All three parameters are optional, so MovePos() with no arguments compiles and sends
        /// three missing-argument VARIANTs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x29)]
        bool MovePos(
            [MarshalAs(UnmanagedType.Struct), Optional] object moveID,
            [MarshalAs(UnmanagedType.Struct), Optional] object para,
            [MarshalAs(UnmanagedType.Struct), Optional] object pos);

        /// <summary>
        /// All four ints are required and passed by value as VT_I4. The start pair comes first,
        /// then the end pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2a)]
        bool SelectText(int spara, int spos, int epara, int epos);

        /// <summary>
        /// option is optional. The name comes back as a BSTR, subject to the same null-versus-empty
        /// handling as GetFieldList.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2b)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCurFieldName([MarshalAs(UnmanagedType.Struct), Optional] object option);

        /// <summary>
        /// Only fieldname is required. option, direction and memo are optional VARIANTs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2c)]
        bool SetCurFieldName(
            [MarshalAs(UnmanagedType.BStr)] string fieldname,
            [MarshalAs(UnmanagedType.Struct), Optional] object option,
            [MarshalAs(UnmanagedType.Struct), Optional] object direction,
            [MarshalAs(UnmanagedType.Struct), Optional] object memo);

        /// <summary>
        /// ctrl is marshaled as an IDispatch pointer, so a plain managed object that is not a COM
        /// object cannot stand in for it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2d)]
        bool DeleteCtrl([MarshalAs(UnmanagedType.IDispatch)] object ctrl);

        /// <summary>
        /// All six parameters are optional VARIANTs, so a caller may give a start position without
        /// an end position, or none at all.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2e)]
        bool InitScan(
            [MarshalAs(UnmanagedType.Struct), Optional] object option,
            [MarshalAs(UnmanagedType.Struct), Optional] object range,
            [MarshalAs(UnmanagedType.Struct), Optional] object spara,
            [MarshalAs(UnmanagedType.Struct), Optional] object spos,
            [MarshalAs(UnmanagedType.Struct), Optional] object epara,
            [MarshalAs(UnmanagedType.Struct), Optional] object epos);

        /// <summary>
        /// text is an in/out BSTR. Its current value goes in, and it is replaced by whatever the
        /// control writes. The int return is separate from that text.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x2f)]
        int GetText([MarshalAs(UnmanagedType.BStr)] ref string text);

        /// <summary>
        /// Takes no arguments and returns nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x30)]
        void ReleaseScan();

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x31)]
        void LockCommand([MarshalAs(UnmanagedType.BStr)] string actionID, int @lock);

        /// <summary>
        /// DispId 50 is 0x32. It takes the same actionID string that LockCommand takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(50)]
        bool IsCommandLock([MarshalAs(UnmanagedType.BStr)] string actionID);

        /// <summary>
        /// szfilterlist is an in/out BSTR, and flags is a required VARIANT, not optional.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x33)]
        bool GetFilterList(
            [MarshalAs(UnmanagedType.BStr)] ref string szfilterlist,
            [MarshalAs(UnmanagedType.Struct)] object flags);

        /// <summary>
        /// Results come back only through the three ref ints. C# requires each variable to be
        /// definitely assigned before the call, even though its value is overwritten.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x34)]
        void GetPos(ref int list, ref int para, ref int pos);

        /// <summary>
        /// Takes the same list, para and pos triple that GetPos fills, so a triple read from GetPos
        /// has the right shape to pass here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x35)]
        bool SetPos(int list, int para, int pos);

        /// <summary>
        /// over is a short and travels as a 16-bit VT_I2 by reference, while the other six numbers
        /// are 32-bit ints. A caller must declare a short variable for it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x36)]
        bool KeyIndicator(
            ref int seccnt,
            ref int secno,
            ref int prnpageno,
            ref int colno,
            ref int line,
            ref int pos,
            ref short over,
            [MarshalAs(UnmanagedType.BStr)] ref string ctrlname);

        /// <summary>
        /// bWithKey is passed by value. bEnabled, bChecked, bRadio and szText are by-reference
        /// outputs written back by the control.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x37)]
        bool GetActionCmdUIStatus(
            [MarshalAs(UnmanagedType.BStr)] string actid,
            int bWithKey,
            ref int bEnabled,
            ref int bChecked,
            ref int bRadio,
            [MarshalAs(UnmanagedType.BStr)] ref string szText);

        /// <summary>
        /// DispId 0x39 is 57. remove and add are only contextual keywords, so their @ prefix
        /// changes nothing about the parameter names.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x39)]
        int ModifyFieldProperties([MarshalAs(UnmanagedType.BStr)] string field, int @remove, int @add);

        /// <summary>
        /// Returns an IDispatch position object, the counterpart of the three ref ints GetPos
        /// fills.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3a)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetPosBySet();

        /// <summary>
        /// Accepts an IDispatch object, so the object returned by GetPosBySet fits this parameter's
        /// type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3b)]
        bool SetPosBySet([MarshalAs(UnmanagedType.IDispatch)] object pos);

        /// <summary>
        /// DispId 60 is 0x3c. text is passed by value as IDispatch, so the call cannot replace it;
        /// any text it yields must be written into that object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(60)]
        int GetTextBySet([MarshalAs(UnmanagedType.IDispatch)] object text);

        /// <summary>
        /// bordertype and Path are required BSTRs, and the six following VARIANTs are optional.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3d)]
        bool InsertBackgroundPicture(
            [MarshalAs(UnmanagedType.BStr)] string bordertype,
            [MarshalAs(UnmanagedType.BStr)] string Path,
            [MarshalAs(UnmanagedType.Struct), Optional] object embedded,
            [MarshalAs(UnmanagedType.Struct), Optional] object filloption,
            [MarshalAs(UnmanagedType.Struct), Optional] object watermark,
            [MarshalAs(UnmanagedType.Struct), Optional] object effect,
            [MarshalAs(UnmanagedType.Struct), Optional] object brightness,
            [MarshalAs(UnmanagedType.Struct), Optional] object contrast);

        /// <summary>
        /// Takes one int and returns one int, both as VT_I4.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3e)]
        int SetFieldViewOption(int option);

        /// <summary>
        /// The result is a VARIANT, so the runtime type of the returned object depends on what the
        /// control stores. For example, a BSTR arrives as string and a SAFEARRAY of bytes arrives
        /// as byte[], so callers should test the type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3f)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetTextFile(
            [MarshalAs(UnmanagedType.BStr)] string format,
            [MarshalAs(UnmanagedType.BStr)] string option);

        /// <summary>
        /// data goes in as a required VARIANT, so any of the runtime types GetTextFile can return
        /// can be handed back here.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x40)]
        int SetTextFile(
            [MarshalAs(UnmanagedType.Struct)] object data,
            [MarshalAs(UnmanagedType.BStr)] string format,
            [MarshalAs(UnmanagedType.BStr)] string option);

        /// <summary>
        /// Both ints are by-value VT_I4. The result is an IDispatch object read by late binding.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x41)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetMousePos(int Xrelto, int Yrelto);

        /// <summary>
        /// Show is an int, so a caller passes an integer, not a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x42)]
        bool ShowStatusBar(int Show);

        /// <summary>
        /// The file name goes in as a BSTR, and an IDispatch object comes back.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x43)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetFileInfo([MarshalAs(UnmanagedType.BStr)] string FileName);

        /// <summary>
        /// Takes one BSTR and returns one BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x44)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string SaveState([MarshalAs(UnmanagedType.BStr)] string FileName);

        /// <summary>
        /// Takes the same kind of FileName string as SaveState and returns bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x45)]
        bool LoadState([MarshalAs(UnmanagedType.BStr)] string FileName);

        /// <summary>
        /// DispId 70 is 0x46. Both action IDs are required BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(70)]
        bool ReplaceAction([MarshalAs(UnmanagedType.BStr)] string OldActionID, [MarshalAs(UnmanagedType.BStr)] string NewActionID);

        /// <summary>
        /// DispId 0x4a is 74. Takes no arguments and returns an IDispatch object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4a)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetMessageSet();

        /// <summary>
        /// nType is a by-value int, and the result is late-bound.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4b)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetViewStatus(int nType);

        /// <summary>
        /// ModuleData is a required VARIANT, so its runtime type is chosen by the caller's boxed
        /// value.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4c)]
        bool RegisterModule(
            [MarshalAs(UnmanagedType.BStr)] string ModuleType,
            [MarshalAs(UnmanagedType.Struct)] object ModuleData);

        /// <summary>
        /// Has exactly the same parameter list as MoveToField, but is bound to the separate DispId
        /// 0x4d (77), so the two cannot be swapped by name.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x4d)]
        bool MoveToFieldEx(
            [MarshalAs(UnmanagedType.BStr)] string field,
            [MarshalAs(UnmanagedType.Struct), Optional] object text,
            [MarshalAs(UnmanagedType.Struct), Optional] object start,
            [MarshalAs(UnmanagedType.Struct), Optional] object select);

        /// <summary>
        /// The DispIds jump here from 0x4d (77) to 15059 and then rise by one per member through
        /// 15120. saveinterval is a by-value int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15059)]
        bool SetAutoSave([MarshalAs(UnmanagedType.BStr)] string FileName, int saveinterval);

        /// <summary>
        /// The attribute value comes back as a VARIANT, so its runtime type varies with the
        /// attribute.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15060)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFormObjectAttr([MarshalAs(UnmanagedType.BStr)] string formname, [MarshalAs(UnmanagedType.BStr)] string attrname);

        /// <summary>
        /// value is a required VARIANT, which lets the same call set attributes of different types.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15061)]
        bool SetFormObjectAttr(
            [MarshalAs(UnmanagedType.BStr)] string formname,
            [MarshalAs(UnmanagedType.BStr)] string attrname,
            [MarshalAs(UnmanagedType.Struct)] object value);

        /// <summary>
        /// previewmode is a single by-value int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15062)]
        bool PreviewCommand(int previewmode);

        /// <summary>
        /// The six ref ints hold two list, para and pos triples, start then end, the same shape
        /// GetPos fills once.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15063)]
        bool GetSelectedPos(ref int slist, ref int spara, ref int spos, ref int elist, ref int epara, ref int epos);

        /// <summary>
        /// Neither IDispatch argument is ref, so the call cannot replace the objects. Any position
        /// data it produces beyond the bool has to be written into the objects the caller supplies.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15064)]
        bool GetSelectedPosBySet([MarshalAs(UnmanagedType.IDispatch)] object sset, [MarshalAs(UnmanagedType.IDispatch)] object eset);

        /// <summary>
        /// Takes one int and returns one int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15065)]
        int GetTableCellAddr(int type);

        /// <summary>
        /// filepath and the two ints are required, while writer and description are optional
        /// VARIANTs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15066)]
        bool VersionSave(
            [MarshalAs(UnmanagedType.BStr)] string filepath,
            int overwirte,
            int infolock,
            [MarshalAs(UnmanagedType.Struct), Optional] object writer,
            [MarshalAs(UnmanagedType.Struct), Optional] object description);

        /// <summary>
        /// Takes the index as a by-value int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15067)]
        bool VersionDelete(int index);

        /// <summary>
        /// filepath is optional, so MakeVersionDiffAll() with no argument compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15068)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object MakeVersionDiffAll([MarshalAs(UnmanagedType.Struct), Optional] object filepath);

        /// <summary>
        /// Takes the index as an int, the same type VersionDelete takes, and returns a late-bound
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15069)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetVersionInfo(int index);

        /// <summary>
        /// Takes no arguments and returns an int count.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15070)]
        int GetVersionHistoryCount();

        /// <summary>
        /// Takes one BSTR and returns one BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15071)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetScriptSource([MarshalAs(UnmanagedType.BStr)] string filepath);

        /// <summary>
        /// FunctionName is a BSTR, and the two type selectors are by-value ints.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15072)]
        bool RunScriptMacro([MarshalAs(UnmanagedType.BStr)] string FunctionName, int uMacroType, int uScriptType);

        /// <summary>
        /// All four parameters are required: three BSTRs and an int menutype.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15073)]
        bool InsertMenu(
            [MarshalAs(UnmanagedType.BStr)] string menuidx,
            [MarshalAs(UnmanagedType.BStr)] string menustr,
            [MarshalAs(UnmanagedType.BStr)] string actionstr,
            int menutype);

        /// <summary>
        /// Takes the same menuidx string and menutype int as InsertMenu.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15074)]
        bool RemoveMenu([MarshalAs(UnmanagedType.BStr)] string menuidx, int menutype);

        /// <summary>
        /// pgno is a required int, while option is an optional VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15075)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetPageText(int pgno, [MarshalAs(UnmanagedType.Struct), Optional] object option);

        /// <summary>
        /// x, y, pgno and index are required ints, but width and height are optional VARIANTs, so
        /// they can be left out or given any boxed type.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15076)]
        bool SetBarCodeImage(
            [MarshalAs(UnmanagedType.BStr)] string lpImagePath,
            int pgno,
            int index,
            int x,
            int y,
            [MarshalAs(UnmanagedType.Struct), Optional] object width,
            [MarshalAs(UnmanagedType.Struct), Optional] object height);

        /// <summary>
        /// Takes no arguments and returns an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15077)]
        int GetMessageBoxMode();

        /// <summary>
        /// Takes and returns an int, the same type GetMessageBoxMode returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15078)]
        int SetMessageBoxMode(int mode);

        /// <summary>
        /// styleset must be an IDispatch object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15079)]
        bool ExportStyle([MarshalAs(UnmanagedType.IDispatch)] object styleset);

        /// <summary>
        /// Takes the same IDispatch styleset parameter as ExportStyle.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15080)]
        bool ImportStyle([MarshalAs(UnmanagedType.IDispatch)] object styleset);

        /// <summary>
        /// binid is a by-value int, and the result is a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15081)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetBinDataPath(int binid);

        /// <summary>
        /// All four paths are required BSTRs, and viewWithMemo is an int, not a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15082)]
        int MakeDocumentDiff(
            [MarshalAs(UnmanagedType.BStr)] string srcFilePath,
            [MarshalAs(UnmanagedType.BStr)] string tgtFilePath,
            [MarshalAs(UnmanagedType.BStr)] string srcResultFilePath,
            [MarshalAs(UnmanagedType.BStr)] string tgtResultFilePath,
            int viewWithMemo);

        /// <summary>
        /// Takes one fewer path than MakeDocumentDiff: a single mergeResultFilePath replaces the
        /// two result paths.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15083)]
        int MakeDocumentMergeDiff(
            [MarshalAs(UnmanagedType.BStr)] string srcFilePath,
            [MarshalAs(UnmanagedType.BStr)] string tgtFilePath,
            [MarshalAs(UnmanagedType.BStr)] string mergeResultFilePath,
            int viewWithMemo);

        /// <summary>
        /// Takes no arguments and returns bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15084)]
        bool IsSpellCheckCompleted();

        /// <summary>
        /// Takes no arguments and returns a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15085)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetHeadingString();

        /// <summary>
        /// contextID is a BSTR, and the result is late-bound.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15086)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object GetContextMenu([MarshalAs(UnmanagedType.BStr)] string contextID);

        /// <summary>
        /// Takes one BSTR and returns an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15087)]
        int SetPrivateInfoPassword([MarshalAs(UnmanagedType.BStr)] string password);

        /// <summary>
        /// PrivateType is an int, and PrivatePattern is a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15088)]
        int RegisterPrivateInfoPattern(int PrivateType, [MarshalAs(UnmanagedType.BStr)] string PrivatePattern);

        /// <summary>
        /// PrivateString is optional, so the call can be made with only the type int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15089)]
        int FindPrivateInfo(int PrivateType, [MarshalAs(UnmanagedType.Struct), Optional] object PrivateString);

        /// <summary>
        /// PotectingChar is a required BSTR, while PrivatePatternType is an optional VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15090)]
        int ProtectPrivateInfo(
            [MarshalAs(UnmanagedType.BStr)] string PotectingChar,
            [MarshalAs(UnmanagedType.Struct), Optional] object PrivatePatternType);

        /// <summary>
        /// ctrl goes in as IDispatch, and relTo as a by-value int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15091)]
        int GetCtrlHorizontalOffset([MarshalAs(UnmanagedType.IDispatch)] object ctrl, int relTo);

        /// <summary>
        /// Has the same parameter shape as GetCtrlHorizontalOffset, at the next DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15092)]
        int GetCtrlVerticalOffset([MarshalAs(UnmanagedType.IDispatch)] object ctrl, int relTo);

        /// <summary>
        /// The three solar parts are inputs by value. The lunar parts and lLeap come back by
        /// reference; lLeap is a bool, so it travels as a by-reference VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15093)]
        bool SolarToLunar(
            int sYear,
            int sMonth,
            int sDay,
            ref int lYear,
            ref int lMonth,
            ref int lDay,
            ref bool lLeap);

        /// <summary>
        /// Takes the same three inputs as SolarToLunar but returns one IDispatch object instead of
        /// filling ref parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15094)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object SolarToLunarBySet(int sYear, int sMonth, int sDay);

        /// <summary>
        /// Here the leap flag goes in as an int, while SolarToLunar returns it as a bool, so
        /// callers must convert between the two.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15095)]
        bool LunarToSolar(int lYear, int lMonth, int lDay, int lLeap, ref int sYear, ref int sMonth, ref int sDay);

        /// <summary>
        /// Takes the same four by-value inputs as LunarToSolar and returns the result as a
        /// late-bound object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15096)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object LunarToSolarBySet(int lYear, int lMonth, int lDay, int lLeap);

        /// <summary>
        /// bShow is an int, like ShowToolBar's, and nothing is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15097)]
        void ShowVerticalScroll(int bShow);

        /// <summary>
        /// Has the same int-flag shape as ShowVerticalScroll.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15098)]
        void ShowHorizontalScroll(int bShow);

        /// <summary>
        /// Takes one int flag and returns nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15099)]
        void ShowCaret(int bShow);

        /// <summary>
        /// Takes one int flag and returns nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15100)]
        void ShowPageTooltip(int bShow);

        /// <summary>
        /// Has the same parameters as CreatePageImage plus a trailing optional options VARIANT, at
        /// DispId 15101.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15101)]
        bool CreatePageImageEx(
            [MarshalAs(UnmanagedType.BStr)] string Path,
            [MarshalAs(UnmanagedType.Struct), Optional] object pgno,
            [MarshalAs(UnmanagedType.Struct), Optional] object resolution,
            [MarshalAs(UnmanagedType.Struct), Optional] object depth,
            [MarshalAs(UnmanagedType.Struct), Optional] object format,
            [MarshalAs(UnmanagedType.Struct), Optional] object options);

        /// <summary>
        /// data is a required VARIANT, the same type GetUserCodeMapFile returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15102)]
        void SetUserCodeMapFile([MarshalAs(UnmanagedType.Struct)] object data);

        /// <summary>
        /// The VARIANT result's runtime type depends on what the control stores.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15103)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetUserCodeMapFile();

        /// <summary>
        /// ctrl must be an IDispatch object, for example one returned by InsertCtrl.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15104)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetMemoString([MarshalAs(UnmanagedType.IDispatch)] object ctrl);

        /// <summary>
        /// langid is optional, so GetFontList() with no argument compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15105)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetFontList([MarshalAs(UnmanagedType.Struct), Optional] object langid);

        /// <summary>
        /// Takes two name and type pairs, each a BSTR followed by an int, after the langid int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15106)]
        bool ReplaceFont(
            int langid,
            [MarshalAs(UnmanagedType.BStr)] string desFontName,
            int desFontType,
            [MarshalAs(UnmanagedType.BStr)] string newFontName,
            int newFontType);

        /// <summary>
        /// Takes no arguments and returns bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15107)]
        bool ScanFont();

        /// <summary>
        /// Takes no arguments and returns bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15108)]
        bool SetViewFocus();

        /// <summary>
        /// Both language arguments are required BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15109)]
        bool FileTranslate([MarshalAs(UnmanagedType.BStr)] string curLang, [MarshalAs(UnmanagedType.BStr)] string transLang);

        /// <summary>
        /// Takes one BSTR and returns one BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15110)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetTranslateLangList([MarshalAs(UnmanagedType.BStr)] string curLang);

        /// <summary>
        /// Takes only the tag, whereas SetCurFieldName has extra optional arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15111)]
        bool SetCurMetatagName([MarshalAs(UnmanagedType.BStr)] string tag);

        /// <summary>
        /// Takes no arguments, whereas GetCurFieldName has an optional option.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15112)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetCurMetatagName();

        /// <summary>
        /// From here on, each metatag member has the same parameter list as its field counterpart:
        /// RenameField, FieldExist, MoveToField, GetFieldText, PutFieldText, GetFieldList and
        /// ModifyFieldProperties.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15113)]
        void RenameMetatag([MarshalAs(UnmanagedType.BStr)] string oldtag, [MarshalAs(UnmanagedType.BStr)] string newtag);

        /// <summary>
        /// Returns bool, matching FieldExist's shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15114)]
        bool MetatagExist([MarshalAs(UnmanagedType.BStr)] string tag);

        /// <summary>
        /// text, start and select are optional VARIANTs, the same as in MoveToField.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15115)]
        bool MoveToMetatag(
            [MarshalAs(UnmanagedType.BStr)] string tag,
            [MarshalAs(UnmanagedType.Struct), Optional] object text,
            [MarshalAs(UnmanagedType.Struct), Optional] object start,
            [MarshalAs(UnmanagedType.Struct), Optional] object select);

        /// <summary>
        /// Takes one BSTR and returns one BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15116)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetMetatagNameText([MarshalAs(UnmanagedType.BStr)] string tag);

        /// <summary>
        /// Returns nothing, like PutFieldText.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15117)]
        void PutMetatagNameText([MarshalAs(UnmanagedType.BStr)] string tag, [MarshalAs(UnmanagedType.BStr)] string text);

        /// <summary>
        /// Both arguments are optional, so GetMetatagList() with none compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15118)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetMetatagList([MarshalAs(UnmanagedType.Struct), Optional] object number, [MarshalAs(UnmanagedType.Struct), Optional] object option);

        /// <summary>
        /// remove and add are by-value ints. The @ prefix does not change their names.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15119)]
        int ModifyMetatagProperties([MarshalAs(UnmanagedType.BStr)] string tag, int @remove, int @add);

        /// <summary>
        /// format and fullsave are optional ints with no default value, so omitting them in C#
        /// passes 0 for each, not a missing-argument VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15120)]
        bool GetCtrlToPicture([MarshalAs(UnmanagedType.BStr)] string Path, [Optional] int format, [Optional] int fullsave);

        /// <summary>
        /// DispId 0x3e80 is 16000, outside the 15059 to 15120 run. reverse is an optional VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x3e80)]
        int ConvertPUAHangulToUnicode([MarshalAs(UnmanagedType.Struct), Optional] object reverse);

        /// <summary>
        /// DispId -552 is the standard COM dispatch ID for an About box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-552)]
        void AboutBox();
    }
}
