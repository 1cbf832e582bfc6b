/*
 * Three return states; None is 0 and so is the default.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	public enum ReturnState
	{
		None, PossiblyReturned, Returned
	}
}
