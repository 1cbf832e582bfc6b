/*
 * Names the outcomes an assignment analysis can report about how a variable is read and written,
 * including CanNotBeDetermined.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	public enum AssignmentAnalysisResult
	{
		NotReferencedAndNotAssigned,
		ReferencedOnly,
		AssignedOnly,
		FirstUseIsAssignment,
		FirstUseIsReference,
		ReferencedBeforeAssigned,
		AssignedBeforeReferenced,
		PossiblyAssigned,
		CanNotBeDetermined
	}
}
