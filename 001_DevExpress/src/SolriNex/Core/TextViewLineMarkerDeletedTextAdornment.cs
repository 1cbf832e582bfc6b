/*
 * Shows a piece of text over a range through SimpleViewAdornment. Each attach builds a
 * TextViewLineMarkerDeletedTextDocAdornment for the current range and text and takes its view
 * adornment, so a null or non-CodeViewAdornment result attaches nothing.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core;

public class TextViewLineMarkerDeletedTextAdornment : SimpleViewAdornment
{
    private string _Text;

    public TextViewLineMarkerDeletedTextAdornment(SourceRange textRange, string text)
    {
        base.Range = textRange;
        _Text = text;
    }
    protected override CodeViewAdornment CreateCodeViewAdornment(TextView textView)
    {
        var docAdornment = new TextViewLineMarkerDeletedTextDocAdornment(this.Range, _Text);
        return docAdornment.CreateTextViewAdornment(textView) as CodeViewAdornment;
    }
}
