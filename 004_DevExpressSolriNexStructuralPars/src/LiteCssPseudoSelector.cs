/*
 * A selector variant with no data of its own, so Clone copies the inherited selector state into a
 * new instance, and ElementType reports CssPseudoSelector.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssPseudoSelector: LiteCssSelector, ICssPseudoSelector
	{
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssPseudoSelector newElement = new LiteCssPseudoSelector();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssPseudoSelector; } }
	}
}
