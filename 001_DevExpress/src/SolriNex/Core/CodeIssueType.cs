/*
 * Issue categories with explicit values, from None at zero to Suggestion at seven.
 */
namespace DevExpress.SolriNex.Core
{
    public enum CodeIssueType
    {
        None = 0,
        Custom = 1,
        Hint = 2,
        Warning = 3,
        DeadCode = 4,
        Error = 5,
        CodeSmell = 6,
        Suggestion = 7
    }
}
