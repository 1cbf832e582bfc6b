/*
 * Document-level adornment over a source range. NewAdornment creates an UnderlineViewAdornment
 * from the binding alone and leaves the feature name unused.
 */
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments
{
    public class UnderlineDocAdornment : CodeDocumentAdornment
    {
        public UnderlineDocAdornment(SourceRange range)
            : base(range)
        {
        }
        protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding)
        {
            return new UnderlineViewAdornment(binding);
        }
    }
}
