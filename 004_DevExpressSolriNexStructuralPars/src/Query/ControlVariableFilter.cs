/*
 * Accepts query identifiers whose first range starts before a given source point, and never skips
 * children, so enumeration visits every descendant.
 */
namespace DevExpress.SolriNex.StructuralParser.Query
{
	internal class ControlVariableFilter : IElementFilter
	{
		private SourcePoint _IterationBorder;
		public ControlVariableFilter(SourcePoint iterationBorder)
		{
			_IterationBorder = iterationBorder;
		}
		public bool Apply(IElement element)
		{
			return (element is QueryIdent) &&
				element.Ranges.Count > 0 &&
				(SourcePoint)element.Ranges[0].Start < _IterationBorder;
		}
		public bool SkipChildren(IElement element)
		{
			return false;
		}
	}
}
