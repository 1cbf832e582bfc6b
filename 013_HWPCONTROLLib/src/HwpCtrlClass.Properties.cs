/*
 * Declares the control's properties on the coclass as accessors with no managed body: each get and
 * set is extern and marked InternalCall, so their code is supplied by the runtime rather than
 * written here. The DispId on each property names the member it reaches. The list matches
 * _DHwpCtrl property for property in name, type and DispId, and every property declares both a
 * getter and a setter, including ones such as PageCount and Version.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace HWPCONTROLLib
{
    /// <summary>
    /// The control's properties, which AxHwpCtrl reads and writes; their DispIds are the ones AxHwpCtrl carries.
    /// </summary>
    public partial class HwpCtrlClass
    {
        /// <summary>
        /// DispIds run 1 to 15 without gaps, then jump to 56, 71 to 73, 78 and 121 to 127; each
        /// number belongs to its property, so reordering these declarations changes nothing, but
        /// changing a number points the property at a different member.
        /// </summary>
        [DispId(1)]
        public virtual extern object CellShape { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)]
        public virtual extern object CharShape { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(3)]
        public virtual extern object HeadCtrl { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(4)]
        public virtual extern bool IsEmpty { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// IsModified is a short rather than a bool, as are SelectionMode and IsTrackChange, so
        /// callers test it against numbers, not true and false.
        /// </summary>
        [DispId(5)]
        public virtual extern short IsModified { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(6)]
        public virtual extern object LastCtrl { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(7)]
        public virtual extern int PageCount { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(8)]
        public virtual extern object ParaShape { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(9)]
        public virtual extern object ParentCtrl { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// Path is the only string property; every other one is object, bool, short or int.
        /// </summary>
        [DispId(10)]
        public virtual extern string Path { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(11)]
        public virtual extern object ViewProperties { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(12)]
        public virtual extern int Version { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(13)]
        public virtual extern int CurFieldState { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(14)]
        public virtual extern bool ReadOnlyMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(15)]
        public virtual extern short SelectionMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(56)]
        public virtual extern int EditMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(71)]
        public virtual extern bool AutoShowHideToolBar { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// EngineProperties, like CellShape, CharShape, ParaShape, ViewProperties, ScrollPosInfo,
        /// XHwpDocuments and the Ctrl properties, is typed object, so the declaration fixes no type
        /// for the value and any cast is the caller's.
        /// </summary>
        [DispId(72)]
        public virtual extern object EngineProperties { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(73)]
        public virtual extern object ScrollPosInfo { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(78)]
        public virtual extern int HyperlinkMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(121)]
        public virtual extern bool IsPreviewMode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(122)]
        public virtual extern object XHwpDocuments { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(123)]
        public virtual extern object CurSelectedCtrl { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(124)]
        public virtual extern bool IsPrivateInfoProtected { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// IsTrackChange is a short while IsTrackChangePassword, next to it, is a bool;
        /// neighbouring properties do not share a type, so each must be read with its own.
        /// </summary>
        [DispId(125)]
        public virtual extern short IsTrackChange { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(126)]
        public virtual extern bool IsTrackChangePassword { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// CurMetatagState closes the list at DispId 127, the highest number in use; _DHwpCtrl ends
        /// with the same entry.
        /// </summary>
        [DispId(127)]
        public virtual extern int CurMetatagState { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
}
