/*
 * View adornment that registers fill and outline colour properties when it is built and exposes
 * them by name, by typed field and through internal setters; GetViewElementFrameInfo gives
 * subclasses their frame data for painting.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using Size = DevExpress.ZenmeRix.Platform.Drawing.Size;


namespace DevExpress.ZenmeRix.Adornments 
{
  public abstract class CodeViewAdornment : VisualObjectAdornment 
  {
    /// <summary>
    /// The same names key the registration and every later lookup by name.
    /// </summary>
    public const string FillColorPropertyName = "FillColor";
    public const string OutlineColorPropertyName = "OutlineColor";

    protected ColorProperty FillColorProperty;
    protected ColorProperty OutlineColorProperty;

    public CodeViewAdornment(IElementFrame binding)
      : this(string.Empty, binding) {
    }

    public CodeViewAdornment(string feature, IElementFrame binding)
      : base(feature, binding) {
      // Both start at Color.Zero; the as-cast keeps a typed reference to the registered object, so
      // subclasses and the internal setters change the same property that GetValue reads.
      FillColorProperty = RegisterProperty(FillColorPropertyName, new ColorProperty(Color.Zero)) as ColorProperty;
      OutlineColorProperty = RegisterProperty(OutlineColorPropertyName, new ColorProperty(Color.Zero)) as ColorProperty;
    }

    /// <summary>
    /// Returns null when the binding is not an IViewElementFrame.
    /// </summary>
    public ViewElementFrameInfo GetViewElementFrameInfo() {
      IViewElementFrame frame = Binding as IViewElementFrame;
      if (frame == null)
        return null;

      return new ViewElementFrameInfo(frame);
    }

    #region Public Properties

    internal void SetFillColor(Color color) {
      FillColorProperty.Value = color;
    }

    internal void SetOutlineColor(Color color) {
      OutlineColorProperty.Value = color;
    }

    public Color OutlineColor {
      get { return (Color)GetValue(OutlineColorPropertyName); }
      set { SetValue(OutlineColorPropertyName, value); }
    }

    public Color FillColor {
      get { return (Color)GetValue(FillColorPropertyName); }
      set { SetValue(FillColorPropertyName, value); }
    }

    #endregion

  }
}
