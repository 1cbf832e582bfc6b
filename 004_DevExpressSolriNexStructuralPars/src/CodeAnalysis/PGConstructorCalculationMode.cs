/*
 * Internal two-value mode, Sequence (0, the default) or Parallel, named for constructor
 * calculation.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	enum PGConstructorCalculationMode
	{
		Sequence, Parallel
	}
}
