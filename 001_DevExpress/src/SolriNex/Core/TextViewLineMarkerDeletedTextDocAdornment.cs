/*
 * Document-level adornment over a range that carries the text to show. For each view binding it
 * creates a TextViewLineMarkerDeletedTextViewAdornment with that text.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core;

public class TextViewLineMarkerDeletedTextDocAdornment : CodeDocumentAdornment
{
    private string _Text;

    public TextViewLineMarkerDeletedTextDocAdornment(SourceRange range, string text) : base(range)
    {
        _Text = text;
    }
    protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding)
    {
        return new TextViewLineMarkerDeletedTextViewAdornment(feature, binding, _Text);
    }
}
