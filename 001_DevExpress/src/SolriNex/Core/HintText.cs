/*
 * Hint object that draws one string inside its bounds, using a font and solid brush created from a
 * HintTextAppearance. The constructors build these GDI objects once, Render reuses them on every
 * draw, and Dispose releases them.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
  // Renders text onto a drawing surface
  public class HintText : HintObject {
    #region protected members
    private string _Text;
    private Font _Font;
    private Brush _Brush;
    private StringFormat _StringFormat;
    #endregion
    #region Constructors
    /// <summary>
    /// The font and brush are new objects owned by this instance, so later changes to the
    /// appearance do not affect this text.
    /// </summary>
    public HintText(string text, HintTextAppearance appearance) {
      _Text = text;
      _Font = appearance.CreateFont();
      _Brush = appearance.CreateSolidBrush();
    }

    public HintText(string text, Point location, HintTextAppearance appearance)
      : this(text, appearance) {
      // Only the location is set, so width and height stay zero until Bounds is assigned.
      Location = location;
    }

    public HintText(string text, Rectangle bounds, HintTextAppearance appearance)
      : this(text, appearance) {
      Bounds = bounds;
    }
    #endregion
    public override void Render(Graphics g) {
      g.DrawString(this.Text, Font, Brush, Bounds);
    }
    /// <summary>
    /// Each reference is nulled after disposal, so a second call does nothing. Assigning Font or
    /// Brush through the properties does not dispose the object it replaces.
    /// </summary>
    public override void Dispose() {
      if (_Font != null) {
        _Font.Dispose();
        _Font = null;
      }

      if (_Brush != null) {
        _Brush.Dispose();
        _Brush = null;
      }
    }

    #region read-write properties
    public string Text {
      get { return _Text; }
      set {
        if (_Text == value) return;
        _Text = value;
      }
    }
    public Font Font {
      get { return _Font; }
      set {
        if (_Font == value) return;
        _Font = value;
      }
    }
    public Brush Brush {
      get { return _Brush; }
      set {
        if (_Brush == value) return;
        _Brush = value;
      }
    }
    public StringFormat StringFormat {
      get { return _StringFormat; }
      set {
        if (_StringFormat == value) return;
        _StringFormat = value;
      }
    }
    #endregion
  }
}
