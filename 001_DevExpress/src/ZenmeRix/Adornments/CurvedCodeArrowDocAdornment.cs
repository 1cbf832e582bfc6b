using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments.Painters;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.ZenmeRix.Adornments
{
  /// <summary>
  /// Document marker whose view adornments draw the curved code arrow over the range: forward, from the
  /// range's start (the tail) to its end (the head), forward being the only direction.
  /// </summary>
  public class CurvedCodeArrowDocAdornment : CodeDocumentAdornment
  {
    bool _Mirror;

    public CurvedCodeArrowDocAdornment(SourceRange range, CurvedCodeArrowDirection direction, bool mirror)
      : base(range) {
      _Mirror = mirror;
    }

    protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding) {
      return new CurvedCodeArrowViewAdornment(feature, binding, _Mirror);
    }
  }

  public class CurvedCodeArrowViewAdornment : CodeViewAdornment
  {
    bool _Mirror;

    public CurvedCodeArrowViewAdornment(string feature, IElementFrame binding, bool mirror)
      : base(feature, binding) {
      _Mirror = mirror;
    }

    /// <summary>
    /// Draws the arrow with the shared color properties, its tail at the range's start and its head at the
    /// range's end.
    /// </summary>
    public override void Render(IDrawingSurface context) {
      ViewElementFrameInfo frameInfo = GetViewElementFrameInfo();
      CurvedCodeArrowAdornmentPainter painter = new CurvedCodeArrowAdornmentPainter(frameInfo, frameInfo.Range.Start, frameInfo.Range.End, _Mirror);
      painter.FillColor = FillColorProperty;
      painter.OutlineColor = OutlineColorProperty;
      painter.Render(context);
    }
  }
}
