/*
 * Document adornment that converts source ranges and points into DocPoints and wraps each binding
 * from TextDocumentAdornment in a ViewElementFrame for the target view.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments {
  public abstract class CodeDocumentAdornment : TextDocumentAdornment {

    public CodeDocumentAdornment(SourceRange range)
      : this(range.Start, range.End) {
    }

    /// <summary>
    /// Each SourcePoint's Line and Offset fill a DocPoint, with 0 for the other two arguments.
    /// </summary>
    public CodeDocumentAdornment(SourcePoint start, SourcePoint end)
      : this(new DocPoint(start.Line, 0, start.Offset, 0), new DocPoint(end.Line, 0, end.Offset, 0)) {
    }


    public CodeDocumentAdornment(DocPoint start, DocPoint end)
      : this(string.Empty, start, end) {
    }

    public CodeDocumentAdornment(string feature, DocPoint start, DocPoint end)
      : base(feature, start, end) {
    }


    protected override IElementFrame CreateBinding(TextView view, DocPoint start, DocPoint end) {
      IElementFrame frame = base.CreateBinding(view, start, end);
      return new ViewElementFrame(view, frame);
    }

    /// <summary>
    /// Unlike RegisterAdornmentForView, this skips the view validity check, does not add the result
    /// to Adornments and copies no stored property values.
    /// </summary>
    public TextViewAdornment CreateTextViewAdornment(TextView view) {
      IElementFrame frame = CreateBinding(view, Start, End);
      return NewAdornment(Feature, frame);
    }
  }
}
