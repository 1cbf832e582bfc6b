/*
 * Each delegate carries the arguments of one sink callback, so handlers get those arguments
 * without the HRESULT the callback returns.
 */
using System;

namespace DevExpress.SolriNex.Interop.VSIP.Helpers
{
    // The .NET events the sinks in this folder raise, one delegate per callback shape.

    public delegate void SimpleHandler();
    public delegate void TextViewEventHandler(IVsTextView view);
    public delegate void TextChangeCommittedEventhandler(ChangeCommitGestureFlags flags, TextSpan changed);
    public delegate void FileChangedEventHandler(uint grfChange, uint dwFileAttrs);
    public delegate void LoadCompletedEventHandler(bool fReload);

    /// <summary>
    /// docCookie is the int document cookie of the running document table, as
    /// IVsRunningDocumentTable declares it.
    /// </summary>
    public delegate void DocCookieEventHandler(int docCookie);
    public delegate void DocCookieLockEventHandler(int docCookie, _VSRDTFLAGS dwRDTLockType, int dwReadLocksRemaining, int dwEditLocksRemaining);
    public delegate void DocCookieAttribChangeEventHandler(int docCookie, __VSRDTATTRIB grfAttribs);
    /// <summary>
    /// The hierarchies come as raw pointers, passed on as the callback received them; the old and
    /// new values describe the document before and after the change.
    /// </summary>
    public delegate void DocCookieAttribChangeExEventHandler(int docCookie, __VSRDTATTRIB grfAttribs, IntPtr pHierOld, int itemidOld, string pszMkDocumentOld, IntPtr pHierNew, int itemidNew, string pszMkDocumentNew);
    public delegate void DocCookieBeforeWindowShowHandler(int docCookie, bool fFirstShow, IVsWindowFrame pFrame);
    public delegate void DocCookieAfterWindowHideHandler(int docCookie, IVsWindowFrame pFrame);
}
