/*
 * A filter that accepts exactly the elements implementing IElementReferenceExpression.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
	internal class ElementReferenceFilter : ElementFilterBase {
		bool IsElementReference(IElement element) {
			return element is IElementReferenceExpression;
		}
		public override bool Apply(IElement element) {
			return IsElementReference(element);
		}

		/// <summary>
		/// Uses the same test as Apply, so every accepted element also reports its children as
		/// skipped.
		/// </summary>
		public override bool SkipChildren(IElement element) {
			return IsElementReference(element);
		}
	}

}
