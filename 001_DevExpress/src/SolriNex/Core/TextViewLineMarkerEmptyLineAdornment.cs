/*
 * Attaches an empty-line block over a range. Each attach creates a
 * TextViewLineMarkerEmptyLineDocAdornment for the current range and uses its view adornment for
 * the given view.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core;

public class TextViewLineMarkerEmptyLineAdornment : SimpleViewAdornment
{
    public TextViewLineMarkerEmptyLineAdornment(SourceRange textRange)
    {
        base.Range = textRange;
    }
    protected override CodeViewAdornment CreateCodeViewAdornment(TextView textView)
    {
        var docAdornment = new TextViewLineMarkerEmptyLineDocAdornment(this.Range);
        return docAdornment.CreateTextViewAdornment(textView) as CodeViewAdornment;
    }
}
