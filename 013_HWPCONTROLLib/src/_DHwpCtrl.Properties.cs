/*
 * Declares the control's properties as an interface, each with get and set and a DispId, in the
 * same order, types and numbers as HwpCtrlClass, so the two lists stay in step only if a change is
 * made in both.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace HWPCONTROLLib
{
    /// <summary>
    /// The control's properties, which AxHwpCtrl reads and writes; their DispIds are the ones AxHwpCtrl carries.
    /// </summary>
    public partial interface _DHwpCtrl
    {
        /// <summary>
        /// Only the numbers 1 to 15, 56, 71 to 73, 78 and 121 to 127 are declared; nothing in the
        /// gaps between them appears here.
        /// </summary>
        [DispId(1)]
        object CellShape { get; set; }
        [DispId(2)]
        object CharShape { get; set; }
        [DispId(3)]
        object HeadCtrl { get; set; }
        [DispId(4)]
        bool IsEmpty { get; set; }
        [DispId(5)]
        short IsModified { get; set; }
        [DispId(6)]
        object LastCtrl { get; set; }
        [DispId(7)]
        int PageCount { get; set; }
        [DispId(8)]
        object ParaShape { get; set; }
        [DispId(9)]
        object ParentCtrl { get; set; }
        [DispId(10)]
        string Path { get; set; }
        [DispId(11)]
        object ViewProperties { get; set; }
        [DispId(12)]
        int Version { get; set; }
        [DispId(13)]
        int CurFieldState { get; set; }
        [DispId(14)]
        bool ReadOnlyMode { get; set; }
        [DispId(15)]
        short SelectionMode { get; set; }
        /// <summary>
        /// EditMode is the one property numbered between 15 and 71, and HyperlinkMode the one
        /// between 73 and 121.
        /// </summary>
        [DispId(56)]
        int EditMode { get; set; }
        [DispId(71)]
        bool AutoShowHideToolBar { get; set; }
        [DispId(72)]
        object EngineProperties { get; set; }
        [DispId(73)]
        object ScrollPosInfo { get; set; }
        [DispId(78)]
        int HyperlinkMode { get; set; }
        [DispId(121)]
        bool IsPreviewMode { get; set; }
        [DispId(122)]
        object XHwpDocuments { get; set; }
        [DispId(123)]
        object CurSelectedCtrl { get; set; }
        [DispId(124)]
        bool IsPrivateInfoProtected { get; set; }
        [DispId(125)]
        short IsTrackChange { get; set; }
        [DispId(126)]
        bool IsTrackChangePassword { get; set; }
        [DispId(127)]
        int CurMetatagState { get; set; }
    }
}
