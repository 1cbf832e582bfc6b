/*
 * Base for anything drawn on a hint surface: a name plus one bounding rectangle, with Render,
 * Layout and Dispose as empty hooks for subclasses to override. All position and size properties
 * read or write that single Bounds value. Changing X, Y, Width or Height therefore also moves
 * Right or Bottom.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
  // Renders an object on a graphics surface somewhere in VS IDE
  public class HintObject {
    #region protected members
    private string _Name;
    private Rectangle _Bounds;
    #endregion

    #region virtual methods
    /// <summary>
    /// Surfaces call this on each child after Layout has set the child's bounds.
    /// </summary>
    public virtual void Render(Graphics g) {
    }
    public virtual void Layout(Graphics g) {
    }
    public virtual void Dispose() {
    }
    #endregion

    #region writable properties
    public string Name {
      get { return _Name; }
      set { _Name = value; }
    }
    #endregion

    #region read-only properties
    public int Left {
      get { return _Bounds.Left; }
    }
    public int Top {
      get { return _Bounds.Top; }
    }
    public int Right {
      get { return _Bounds.Right; }
    }
    public int Bottom {
      get { return _Bounds.Bottom; }
    }
    #endregion

    #region read-write properties
    /// <summary>
    /// Bounds is a struct field, so these setters modify it in place. Right is X plus Width; for
    /// example, X 10 and Width 30 give Right 40.
    /// </summary>
    public int X {
      get { return _Bounds.X; }
      set { _Bounds.X = value; }
    }
    public int Y {
      get { return _Bounds.Y; }
      set { _Bounds.Y = value; }
    }
    public Point Location {
      get { return _Bounds.Location; }
      set { _Bounds.Location = value; }
    }
    public int Width {
      get { return _Bounds.Width; }
      set { _Bounds.Width = value; }
    }
    public int Height {
      get { return _Bounds.Height; }
      set { _Bounds.Height = value; }
    }
    public Rectangle Bounds {
      get { return _Bounds; }
      set { _Bounds = value; }
    }
    #endregion
    #region Constructor
    public HintObject() {
    }
    #endregion
  }
}
