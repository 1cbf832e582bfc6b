using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Adornments
{
  /// <summary>
  /// A view adornment of the "Tiles" feature: it belongs to a master event hub and carries an
  /// object; each mouse event goes out through its own event first, then to the master's
  /// TileVisual events.
  /// </summary>
  public abstract class TileVisual : VisualObjectAdornment, IMouseSensitive
  {
    private const string STR_TilesFeature = "Tiles";
    private TextView _TextView;
    private CoreEventHub _Master;
    private object _Object;

    public TileVisual(IElementFrame frame)
      : base(STR_TilesFeature, frame)
    {
    }

    internal void SetTextView(TextView view)
    {
      _TextView = view;
    }
    /// <summary>
    /// Called when a document tile registers this visual for a view.
    /// </summary>
    public void SetValues(TextView view, CoreEventHub master, object obj)
    {
      _TextView = view;
      _Master = master;
      _Object = obj;
    }

    public virtual void OnMouseDown(EditorMouseEventArgs ea)
    {
      if (MouseDown != null)
        MouseDown(ea);
      if (_Master != null)
        _Master.OnTileVisualMouseDown(this, ea);
    }
    public virtual void OnMouseUp(EditorMouseEventArgs ea)
    {
      if (MouseUp != null)
        MouseUp(ea);
      if (_Master != null)
        _Master.OnTileVisualMouseUp(this, ea);
    }
    public virtual void OnMouseMove(EditorMouseEventArgs ea)
    {
      if (MouseMove != null)
        MouseMove(ea);
      if (_Master != null)
        _Master.OnTileVisualMouseMove(this, ea);
    }
    /// <summary>
    /// The visual becomes its view's active tile while the mouse is over it.
    /// </summary>
    public virtual void OnMouseEnter(EditorMouseEventArgs ea)
    {
      if (_TextView != null)
        _TextView.SetActiveTileVisual(this);
      if (MouseEnter != null)
        MouseEnter(ea);
      if (_Master != null)
        _Master.OnTileVisualMouseEnter(this, ea);
    }
    public virtual void OnMouseLeave(EditorMouseEventArgs ea)
    {
      if (_TextView != null && _TextView.ActiveTileVisual == this)
        _TextView.SetActiveTileVisual(null);
      if (MouseLeave != null)
        MouseLeave(ea);
      if (_Master != null)
        _Master.OnTileVisualMouseLeave(this, ea);
    }
    public virtual void OnMouseHover()
    {
      if (_Master != null && _Master.HandlesTileVisualMouseHover)
        _Master.OnMouseHover(this, new TileVisualEventArgs(this));
    }
    public virtual void OnDoubleClick(EditorMouseEventArgs ea)
    {
      if (MouseDoubleClick != null)
        MouseDoubleClick(ea);
      if (_Master != null)
        _Master.OnTileVisualDoubleClick(this, ea);
    }

    public TextView TextView
    {
      get { return _TextView; }
    }
    public CoreEventHub Master
    {
      get { return _Master; }
    }
    public object Object
    {
      get { return _Object; }
    }

    public event EditorMouseEventHandler MouseDown;
    public event EditorMouseEventHandler MouseUp;
    public event EditorMouseEventHandler MouseMove;
    public event EditorMouseEventHandler MouseEnter;
    public event EditorMouseEventHandler MouseLeave;
    public event EditorMouseEventHandler MouseDoubleClick;
  }
}
