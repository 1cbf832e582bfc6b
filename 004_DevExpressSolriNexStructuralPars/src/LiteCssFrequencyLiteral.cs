/*
 * A measured CSS number marked as a frequency that stores nothing beyond its base class, so Clone
 * only copies the inherited data into a new instance.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssFrequencyLiteral : LiteCssMeasuredNumber, ICssFrequencyLiteral
	{
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssFrequencyLiteral newElement = new LiteCssFrequencyLiteral();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssFrequencyLiteral; } }
	}
}
