/*
 * Parse sync states; None is zero, and the out-of-sync cases are split into committed and
 * uncommitted changes.
 */
namespace DevExpress.SolriNex.Core
{
    public enum DocumentParseState
    {
        None,
        InSyncFromFullParse,
        InSyncFromIncrementalParse,
        OutOfSyncDueToUncommittedTextChanges, 
        OutOfSyncDueToCommittedChanges,
        WaitingForFullParse
    }

}
