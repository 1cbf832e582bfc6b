/*
 * Names the states an assignment analysis can record for one element. None is last (5), so
 * default(AssignmentAnalysisElementState) is OnlyAssigned.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
    public enum AssignmentAnalysisElementState
    {
        OnlyAssigned,
        OnlyReferenced,
        FirstUseReferenced,
        FirstUseAssigned,
        PossiblyAssigned,
        None
    }
}
