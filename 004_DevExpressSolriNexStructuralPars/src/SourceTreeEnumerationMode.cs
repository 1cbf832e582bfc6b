/*
 * Three tree-walk modes: a single pass, a single recursive post-order pass, or multiple recursive
 * passes.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	public enum SourceTreeEnumerationMode
	{
		SinglePass,
		SingleRecursivePostOrderPass,
		MultiRecursivePass
	}
}
