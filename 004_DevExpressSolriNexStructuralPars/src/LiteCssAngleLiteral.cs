/*
 * CSS angle literal node: a measured number that inherits its value, unit and serialization
 * unchanged and differs only in its element type and the type it clones to.
 */
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteCssAngleLiteral : LiteCssMeasuredNumber, ICssAngleLiteral {
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCssAngleLiteral result = new LiteCssAngleLiteral();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.CssAngleLiteral; } }
	}
}
