/*
 * A CSS identifier term that adds no data of its own, so Clone builds a new instance and the
 * inherited CloneDataFrom copies the term state.
 */
using DevExpress.SolriNex.Diagnostics;

namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssIdentifierReference : LiteCssTerm, ICssIdentifierReference
	{
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssIdentifierReference newElement = new LiteCssIdentifierReference();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssIdentifierReference; } }
	}
}
