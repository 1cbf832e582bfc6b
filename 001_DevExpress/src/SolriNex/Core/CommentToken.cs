/*
 * Mutable pair of a token name and its DTE task priority.
 */
namespace DevExpress.SolriNex.Core
{
    public struct CommentToken
    {
        public string Name;
        public EnvDTE.vsTaskPriority Priority;
    }
}
