/*
 * Three icon choices: none, commit, or cancel.
 */
namespace DevExpress.SolriNex.Core
{
    public enum BehaviorIcon
    {
        None,
        Commit,
        Cancel
    }
}
