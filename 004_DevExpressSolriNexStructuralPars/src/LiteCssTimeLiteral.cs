/*
 * Represents a CSS time value as a measured number, adding only its own element type and a clone
 * that copies base data.
 */
namespace DevExpress.SolriNex.StructuralParser {
    internal class LiteCssTimeLiteral : LiteCssMeasuredNumber, ICssTimeLiteral {
        public override LiteElement Clone(ElementCloneOptions options) {
            LiteCssTimeLiteral result = new LiteCssTimeLiteral();
            result.CloneDataFrom(this, options);
            return result;
        }

        public override LanguageElementType ElementType { get { return LanguageElementType.CssTimeLiteral; } }
    }
}
