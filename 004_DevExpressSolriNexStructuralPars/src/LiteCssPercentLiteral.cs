/*
 * A measured CSS number whose constructor sets Unit to Percent, so every new instance, clones
 * included, starts as a percentage before CloneDataFrom copies in the source's inherited data.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	internal class LiteCssPercentLiteral : LiteCssMeasuredNumber, ICssPercentLiteral
	{
		public LiteCssPercentLiteral() : base()
		{
			Unit = CssMeasureUnit.Percent;
		}
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteCssPercentLiteral newElement = new LiteCssPercentLiteral();
			newElement.CloneDataFrom(this, options);
			return newElement;
		}
		public override DevExpress.SolriNex.StructuralParser.LanguageElementType ElementType { get { return DevExpress.SolriNex.StructuralParser.LanguageElementType.CssPercentLiteral; } }
	}
}
