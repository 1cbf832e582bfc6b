/*
 * Document-level arrow at a source range; for each view, NewAdornment builds a matching
 * Arrow180ViewAdornment over that view's frame.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.ZenmeRix.Adornments
{
  public class Arrow180DocAdornment : CodeDocumentAdornment
  {
    public Arrow180DocAdornment(SourceRange range)
      : base(range) {
    }

    protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding) {
      return new Arrow180ViewAdornment(feature, binding);
    }
  }
}
