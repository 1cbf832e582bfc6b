/*
 * Three outcomes of a flow-break analysis, one of them for cases that cannot be determined.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	public enum FlowBreakAnalysisResult
	{
		Breaked, NotBreaked, CanNotBeDetermined
	}
}
