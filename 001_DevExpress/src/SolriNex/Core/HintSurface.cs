/*
 * Composite hint object that draws a background, then its children, then a foreground, all in its
 * own coordinate space. Layout sizes every child first and then sizes the surface to cover them.
 * Render uses a graphics container to map child coordinates, which are relative to the surface's
 * top-left corner, onto the surface's Location. It restores the caller's smoothing mode and
 * container state afterwards.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
  // Renders onto a drawing surface
  public class HintSurface : HintObject {
    #region protected members
    private HintObjectCollection _Objects;
    private SmoothingMode _SmoothingMode;
    #endregion
    #region Constructor
    public HintSurface()
      : base() {
      _SmoothingMode = SmoothingMode.Default;
    }
    #endregion
    #region virtual methods
    protected virtual void RenderBackground(Graphics g) {
    }
    protected virtual void RenderForeground(Graphics g) {
    }
    public override void Render(Graphics g) {
      if (g == null) return;

      // The source rectangle sits at the origin, one pixel larger than the surface, and the
      // destination sits at Location. A child drawn at (0, 0) therefore lands at the surface's
      // Location.
      RectangleF ClipBounds = new RectangleF(0, 0, Bounds.Width + 1, Bounds.Height + 1);
      RectangleF ContainerBounds = new RectangleF(Location.X, Location.Y, Bounds.Width, Bounds.Height);
      GraphicsContainer Container = g.BeginContainer(ContainerBounds, ClipBounds, GraphicsUnit.Pixel);

      try {
        SmoothingMode OldSmoothingMode = g.SmoothingMode;

        // The inner finally restores smoothing before the outer one ends the container, so both
        // are undone even if a child throws.
        try {
          g.SmoothingMode = SmoothingMode;
          RenderBackground(g);
          Objects.Render(g);
          RenderForeground(g);
        } finally {
          g.SmoothingMode = OldSmoothingMode;
        }
      } finally {
        g.EndContainer(Container);
      }
    }
    #endregion

    #region public methods
    public void Add(HintObject obj) {
      Objects.Add(obj);
    }

    public void AddRange(HintObjectCollection objects) {
      Objects.AddRange(objects);
    }

    public void Remove(HintObject obj) {
      Objects.Remove(obj);
    }

    public Rectangle GetMaxBounds() {
      return Objects.GetMaxBounds();
    }

    public void ExtendBounds() {
      Rectangle MaxBounds = GetMaxBounds();
      // Keeps Location and uses the children's right and bottom edges as width and height, because
      // those edges are measured from the surface's local origin.
      Bounds = new Rectangle(Location.X, Location.Y, MaxBounds.Right, MaxBounds.Bottom);
    }
    #endregion

    public override void Layout(Graphics g) {
      // Children must lay out first so that their bounds are current when ExtendBounds reads them.
      for (int i = 0; i < ObjectCount; i++) {
        Objects[i].Layout(g);
      }

      // Compute bounds based on our objects
      ExtendBounds();
    }

    #region read-write properties
    public HintObjectCollection Objects {
      get {
        if (_Objects == null) {
          _Objects = new HintObjectCollection();
        }
        return _Objects;
      }
      set {
        if (_Objects == value) return;
        _Objects = value;
      }
    }
    public SmoothingMode SmoothingMode {
      get { return _SmoothingMode; }
      set { _SmoothingMode = value; }
    }
    #endregion
    #region read-only properties

    public int ObjectCount {
      get { return Objects.Count; }
    }

    /// <summary>
    /// Returns null when no child has that name.
    /// </summary>
    public HintObject this[string name] {
      get { return Objects.FindByName(name); }
    }
    #endregion
  }
}
