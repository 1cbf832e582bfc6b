/*
 * Kinds of flow-breaking element. None is 4, so default(FlowBreakElementType) is Continue.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	public enum FlowBreakElementType
	{
		Continue, Break, Return, Throw, None, CanNotBeDetermined
	}
}
