/*
 * Two-valued switch between case-sensitive and case-insensitive comparison.
 */
namespace DevExpress.SolriNex.Core
{
    public enum CharCaseConsideringMode
    {
        NotConsiderCharCase,
        ConsiderCharCase
    }
}
