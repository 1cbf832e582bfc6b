/*
 * Document-level arrow at a source range; for each view, NewAdornment builds a matching
 * Arrow135ViewAdornment over that view's frame.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments
{
  public class Arrow135DocAdornment : CodeDocumentAdornment
  {
    public Arrow135DocAdornment(SourceRange range)
      : base(range) {
    }

    protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding) {
      return new Arrow135ViewAdornment(feature, binding);
    }
  }
}
