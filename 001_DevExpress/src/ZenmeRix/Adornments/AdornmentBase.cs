/*
 * Holds what every adornment shares: a feature string, an owner that hosts group adornments by,
 * and a free Tag, plus an empty OnRemoveVisual hook for subclasses.
 */
using DevExpress.ZenmeRix.Utils;

namespace DevExpress.ZenmeRix.Adornments {
  public abstract class AdornmentBase {
    private string _Feature;
    private IAdornmentOwner _Owner;
    private object _Tag;

    public AdornmentBase() : this(string.Empty) {
    }

    /// <summary>
    /// Null becomes empty here, though the Feature setter accepts null.
    /// </summary>
    public AdornmentBase(string feature) {
      if (feature == null)
        feature = string.Empty;
      _Feature = feature;
    }

    public virtual void OnRemoveVisual() {

    }

    #region Public Properties

    public string Feature {
      get { return _Feature; }
      set { _Feature = value; }
    }

    public IAdornmentOwner Owner {
      get { return _Owner; }
      set { _Owner = value; }
    }

    public object Tag {
      get { return _Tag; }
      set { _Tag = value; }
    }

    #endregion
  }
}
