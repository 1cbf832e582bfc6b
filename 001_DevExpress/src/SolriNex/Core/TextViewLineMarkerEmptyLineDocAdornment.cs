/*
 * Document-level adornment over a range that creates a TextViewLineMarkerEmptyLineViewAdornment
 * for each view binding.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core;

public class TextViewLineMarkerEmptyLineDocAdornment : CodeDocumentAdornment
{
    public TextViewLineMarkerEmptyLineDocAdornment(SourceRange range) : base(range) {}
    protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding)
    {
        return new TextViewLineMarkerEmptyLineViewAdornment(feature, binding);
    }
}
