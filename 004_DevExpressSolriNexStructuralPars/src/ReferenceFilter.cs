namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The references (to names, methods, types, this and base) written inside a range.
	/// </summary>
	public class ReferenceFilter : ElementFilterBase {
		readonly SourceRange _Range;
		public ReferenceFilter(SourceRange range) {
			_Range = range;
		}
		public override bool Apply(IElement element) {
			if (!(element is ReferenceExpressionBase || element is IReferenceExpression))
				return false;
			return _Range.Contains((SourceRange)element.FirstRange);
		}
	}
}
