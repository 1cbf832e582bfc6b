/*
 * Document-level adornment over a source range. NewAdornment hands each view binding, with its
 * feature name, to a new ReverseArrowsViewAdornment.
 */
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments
{
    public class ReverseArrowsDocAdornment : CodeDocumentAdornment
    {
        public ReverseArrowsDocAdornment(SourceRange range)
            : base(range)
        {
        }

        protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding)
        {
            return new ReverseArrowsViewAdornment(feature, binding);
        }
    }
}
