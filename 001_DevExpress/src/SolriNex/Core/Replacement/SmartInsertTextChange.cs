/*
 * Inserts text at one point by handing the base change an empty range whose start and end are the
 * same point.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core.Replacement
{
    public class SmartInsertTextChange : SmartSetTextChange
    {
        public SmartInsertTextChange(DocChangeElement parent)
            : base(parent)
        {
        }


        public SmartInsertTextChange(DocChangeElement parent, SourcePoint point, string newText)
            : base(parent, new SourceRange(point, point), newText)
        { }

        /// <summary>
        /// Unlike the base rule, any non-empty text asks for block tags here, even when it is a
        /// single line.
        /// </summary>
        protected override bool NeedAddBlockChanges()
        {
            if (string.IsNullOrEmpty(NewText))
                return false;
            return true;
        }
    }
}
