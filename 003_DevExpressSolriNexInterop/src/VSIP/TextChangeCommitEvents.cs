using System;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Interop.VSIP
{
    /// <summary>
    /// Committed-change notifications of a text buffer. The changed span comes by reference, as
    /// the commit sinks take it.
    /// </summary>
    [Guid("CE62717C-797D-445F-BC89-1D02C54CCF96"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsFinalTextChangeCommitEvents
    {
        void OnChangesCommitted(ChangeCommitGestureFlags flags, ref TextSpan changed);
    }

    [Guid("7F57B996-148B-46DE-A261-B1A02E6D9DBA"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComVisible(true)]
    public interface IVsPreliminaryTextChangeCommitEvents
    {
        [PreserveSig]
        void OnChangesCommitted(ChangeCommitGestureFlags flags, ref TextSpan changed);
    }
}
