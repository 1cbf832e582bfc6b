/*
 * A measured CSS number marked as a length that stores nothing beyond its base class, so Clone
 * only copies the inherited data into a new instance.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssLengthLiteral : LiteCssMeasuredNumber, ICssLengthLiteral
	{
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssLengthLiteral newElement = new LiteCssLengthLiteral();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssLengthLiteral; } }
	}
}
