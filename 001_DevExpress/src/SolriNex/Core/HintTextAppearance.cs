/*
 * Holds font and colour settings for hint text and turns them into new GDI objects on request. A
 * new instance starts as an 8-point regular font of the default family, in black, with a shared
 * default StringFormat and a fixed GDI character set. CreateFont and CreateSolidBrush build a
 * fresh object on every call, and the caller owns and disposes it.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
  // Generates GDI objects to display text on a drawing surface
  public class HintTextAppearance {
    #region const - default values for fields
    const string STR_FontFamilyName = "Microsoft Sans Serif";
    const int INT_EmSize = 8;
    static Color CLR_Color = Color.Black;
    /// <summary>
    /// One instance is shared by every appearance that has not been given its own format.
    /// </summary>
    static StringFormat SF_StringFormat = new StringFormat();
    /// <summary>
    /// Passed unchanged as the gdiCharSet argument of the Font constructor.
    /// </summary>
    const byte BYTE_GDICharSet = 204;
    const GraphicsUnit ENUM_Unit = GraphicsUnit.Point;
    const FontStyle ENUM_Style = FontStyle.Regular;
    #endregion
    #region protected members
    private string _FontFamilyName;
    private float _EmSize;
    private GraphicsUnit _Unit;
    private FontStyle _Style;
    private Color _Color;
    private StringFormat _StringFormat;
    private byte _GdiCharSet;
    #endregion

    #region constructors
    public HintTextAppearance() {
      _FontFamilyName = STR_FontFamilyName;
      _EmSize = INT_EmSize;
      _Unit = ENUM_Unit;
      _Style = ENUM_Style;
      _Color = CLR_Color;
      _StringFormat = SF_StringFormat;
      _GdiCharSet = BYTE_GDICharSet;
    }
    #endregion
    #region public methods
    /// <summary>
    /// EmSize is interpreted in the unit given by Unit, so the default 8 means 8 points.
    /// </summary>
    public Font CreateFont() {
      return new Font(FontFamilyName, EmSize, Style, Unit, GdiCharSet);
    }
    public Brush CreateSolidBrush() {
      return new SolidBrush(Color);
    }
    #endregion
    #region read-write properties
    public string FontFamilyName {
      get { return _FontFamilyName; }
      set {
        if (_FontFamilyName == value) return;
        _FontFamilyName = value;
      }
    }
    public float EmSize {
      get { return _EmSize; }
      set {
        if (_EmSize == value) return;
        _EmSize = value;
      }
    }
    public GraphicsUnit Unit {
      get { return _Unit; }
      set {
        if (_Unit == value) return;
        _Unit = value;
      }
    }

    public FontStyle Style {
      get { return _Style; }
      set {
        if (_Style == value) return;
        _Style = value;
      }
    }

    public Color Color {
      get { return _Color; }
      set {
        if (_Color == value) return;
        _Color = value;
      }
    }

    public StringFormat StringFormat {
      // Recreated on demand if it was set to null, so this getter never returns null.
      get {
        if (_StringFormat == null) {
          _StringFormat = new StringFormat();
        }
        return _StringFormat;
      }
      set {
        if (_StringFormat == value) return;
        _StringFormat = value;
      }
    }
    public byte GdiCharSet {
      get { return _GdiCharSet; }
      set {
        if (_GdiCharSet == value) return;
        _GdiCharSet = value;
      }
    }
    #endregion
  }
}
