/*
 * View-level arrow that draws itself with Arrow135AdornmentPainter, using the fill and outline
 * colour properties inherited from CodeViewAdornment.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments.Painters;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.ZenmeRix.Adornments
{
  public class Arrow135ViewAdornment : CodeViewAdornment
  {  
    public Arrow135ViewAdornment(IElementFrame binding) : this(string.Empty, binding) {
    }

    public Arrow135ViewAdornment(string feature, IElementFrame binding)
      : base(feature, binding) {
    }

    public override void Render(IDrawingSurface context) {
      ViewElementFrameInfo frameInfo = GetViewElementFrameInfo();
      // The painter is anchored at the start of the bound frame's range and is given the property
      // objects, not their current colour values.
      Arrow135AdornmentPainter painter = new Arrow135AdornmentPainter(frameInfo, frameInfo.Range.Start);
      painter.FillColor = FillColorProperty;
      painter.OutlineColor = OutlineColorProperty;
      painter.Render(context);     
    }
  }
}
