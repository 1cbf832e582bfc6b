/*
 * Adds the IVisualObject drawing contract to view adornments: rendering from the computed
 * geometry, size, clip regions, hit-test visibility and a line-based check for lying outside the
 * visible lines.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.ZenmeRix.Adornments
{
  public abstract class VisualObjectAdornment : TextViewAdornment, IVisualObject 
  {
    public VisualObjectAdornment(IElementFrame frame) : base("", frame) {
    }

    public VisualObjectAdornment(string feature, IElementFrame frame)
      : base(feature, frame) {
    }

    /// <summary>
    /// Accepts the binding as a view frame directly or, for a TileElementFrame, takes the view
    /// frame underneath it.
    /// </summary>
    private IViewElementFrame GetViewElementFrameBinding() {
      IViewElementFrame result = (this.Binding as IViewElementFrame);
      if (result != null) return result;
      TileElementFrame tileElementFrame = this.Binding as TileElementFrame;
      if (tileElementFrame != null)
        return tileElementFrame.GetBaseFrame() as IViewElementFrame;
      return null;
    }

    #region IVisualObject Members

    /// <summary>
    /// An adornment must implement this method to draw itself.
    /// </summary>
    /// <param name="context">A drawing surface.</param>
    public virtual void Render(IDrawingSurface context) {
      // Geometry goes through ToLocation before the two-argument overload, which subclasses
      // override to draw; overriding this overload instead skips that step, as the arrow
      // adornments do.
      ElementFrameGeometry location = CalculateGeometry();
      location = location.ToLocation();
      Render(context, location);
    }

    public virtual void Render(IDrawingSurface context, ElementFrameGeometry geometry) {
    }

    public virtual Size GetSize() {
      ElementFrameGeometry geometry = CalculateGeometry();
      return geometry.Size;
    }

    public virtual void SetClipRegions(IClipRegionValidator validator) {
    }
    
    public virtual bool IsOutsideViewBounds() {
      IViewElementFrame frame = GetViewElementFrameBinding();
      if (frame == null)
        return false;

      TextView view = frame.TextView;
      // Without a view frame, a view or a non-empty range, the adornment counts as inside.
      if (view == null || frame.Range.IsEmpty)
        return false;

      int topLine = view.TopLine;
      int bottomLine = view.BottomLine;

      SourceRange range = frame.Range.LogicalRange;
      int start = range.Start.Line;
      int end = range.End.Line;

      if (start < topLine && end < topLine)
        return true;
      if (end > bottomLine && start > bottomLine)
        return true;

      return false;
    }

    public virtual bool IsHitTestVisible {
      get { return true; }
    }

    #endregion
  }
}
