using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.ZenmeRix.Adornments
{
  /// <summary>
  /// An adornment that draws itself on the view's drawing surface (VisualObjectAdornment).
  /// </summary>
  public interface IVisualObject
  {
    void Render(IDrawingSurface context);
    Size GetSize();
    void SetClipRegions(IClipRegionValidator validator);
    bool IsOutsideViewBounds();
    bool IsHitTestVisible { get; }
  }
}
