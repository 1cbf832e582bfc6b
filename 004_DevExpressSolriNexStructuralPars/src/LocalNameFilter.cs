namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The names a range of code uses that may stand for locals: the references to a plain name
	/// (not reached through a qualifier) inside the range.
	/// </summary>
	public class LocalNameFilter : ElementFilterBase {
		readonly SourceRange _Range;
		public LocalNameFilter(SourceRange range) {
			_Range = range;
		}
		public override bool Apply(IElement element) {
			ElementReferenceExpression reference = element as ElementReferenceExpression;
			if (reference == null || reference.Qualifier != null)
				return false;
			return _Range.Contains(reference.Range);
		}
	}
}
