/*
 * A SetTextChange whose range is the single given point, so its new text is inserted there without
 * replacing anything.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement {
    public class InsertTextChange : SetTextChange {
        public InsertTextChange(DocChangeElement parent)
            : base(parent) {
        }
        public InsertTextChange(DocChangeElement parent, SourcePoint point, string newText)
            : base(parent, new SourceRange(point, point), newText) {
        }
    }
}
