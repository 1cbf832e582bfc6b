/*
 * CSS color reference node: a term whose delimiter and sign handling is inherited, overriding only
 * its element type and the type it clones to.
 */
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
	internal class LiteCssColorReference : LiteCssTerm, ICssColorReference {
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteCssColorReference result = new LiteCssColorReference();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.CssColorReference; } }
	}
}
