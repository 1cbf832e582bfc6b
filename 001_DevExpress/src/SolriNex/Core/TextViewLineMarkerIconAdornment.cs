/*
 * Attaches the icon shown by add markers over a range. Each attach creates a
 * TextViewLineMarkerIconDocAdornment for the current range and takes its CodeViewAdornment for the
 * given view.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core;

public class TextViewLineMarkerIconAdornment : SimpleViewAdornment
{
    public TextViewLineMarkerIconAdornment(SourceRange range)
    {
        base.Range = range;
    }
    protected override DevExpress.ZenmeRix.Adornments.CodeViewAdornment CreateCodeViewAdornment(TextView textView)
    {
        var docAdornment = new TextViewLineMarkerIconDocAdornment(this.Range);
        return docAdornment.CreateTextViewAdornment(textView) as DevExpress.ZenmeRix.Adornments.CodeViewAdornment;
    }
}
