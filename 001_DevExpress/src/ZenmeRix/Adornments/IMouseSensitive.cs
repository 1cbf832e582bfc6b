using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Adornments
{
  /// <summary>
  /// A view adornment that takes the editor's mouse events over its bounds
  /// (TextView.MouseSensitiveAdornments lists them).
  /// </summary>
  public interface IMouseSensitive
  {
    void OnMouseDown(EditorMouseEventArgs ea);
    void OnMouseUp(EditorMouseEventArgs ea);
    void OnMouseMove(EditorMouseEventArgs ea);
    void OnMouseEnter(EditorMouseEventArgs ea);
    void OnMouseLeave(EditorMouseEventArgs ea);
    void OnMouseHover();
    void OnDoubleClick(EditorMouseEventArgs ea);
  }
}
