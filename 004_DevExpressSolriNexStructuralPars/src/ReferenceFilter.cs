namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The references (to names, methods, types, this and base) written inside a range.
	/// </summary>
	public class ReferenceFilter : ElementFilterBase {
		readonly SourceRange _Range;
		public ReferenceFilter(SourceRange range) {
			_Range = range;
		}
		/// <summary>
		/// A this or base reference was met in the range (the code there needs an instance).
		/// </summary>
		public bool HasThisOrBaseReferences { get; private set; }
		public override bool Apply(IElement element) {
			if (!(element is ReferenceExpressionBase || element is IReferenceExpression || element is IThisReferenceExpression || element is IBaseReferenceExpression))
				return false;
			if (!_Range.Contains((SourceRange)element.FirstRange))
				return false;
			if (element is ThisReferenceExpression || element is BaseReferenceExpression || element is IThisReferenceExpression || element is IBaseReferenceExpression)
				HasThisOrBaseReferences = true;
			return true;
		}
	}
}
