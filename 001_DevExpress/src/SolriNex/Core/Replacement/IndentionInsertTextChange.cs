/*
 * An IndentionSetTextChange over a zero-length range at one point, so its text is inserted there
 * with the same line-terminator handling.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement {
    public class IndentionInsertTextChange : IndentionSetTextChange {
        public IndentionInsertTextChange(DocChangeElement parent)
            : base(parent) {
        }
        public IndentionInsertTextChange(DocChangeElement parent, SourcePoint point, string newText)
            : base(parent, new SourceRange(point, point), newText) {
        }
    }
}
