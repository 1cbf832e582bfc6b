/*
 * Marks an HTML-derived element as an ASP directive, inheriting all attribute, child, cloning and
 * serialization behavior unchanged.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable()]
    internal class LiteAspDirective : LiteHtmlElement, IAspDirective {
        public LiteAspDirective() { }

        #region IElement Members

        public override LanguageElementType ElementType { get { return LanguageElementType.AspDirective; } }
        #endregion
    }
}
