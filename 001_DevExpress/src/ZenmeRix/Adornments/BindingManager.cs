using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Platform.Drawing;


namespace DevExpress.ZenmeRix.Adornments {
  /// <summary>
  /// Makes the frames that tie adornments to screen positions in a view; TextDocumentAdornment uses
  /// the DocPoint variant and skips binding when no manager is present.
  /// </summary>
  public abstract class BindingManager {
    public BindingManager() {
    }

    /// <summary>
    /// Create an IElementFrame instance from specified view and SourceRange.
    /// </summary>
    public abstract IElementFrame CreateRangeBinding(TextView view, SourceRange range);
    
    /// <summary>
    /// Create an IElementFrame instance from specified view and DocPoints
    /// </summary>
    public abstract IElementFrame CreateDocPointBinding(TextView view, DocPoint start, DocPoint end);
    
    /// <summary>
    /// Create an IElementFrame instance from specified view and EditPoints
    /// </summary>
    public abstract IElementFrame CreateEditPointBinding(TextView view, EditPoint start, EditPoint end);

    /// <summary>
    /// Create an IElementFrame instance from specified view and Point
    /// </summary>
    public abstract IElementFrame CreatePointBinding(TextView view, Point point, bool isScreenPoint);

    /// <summary>
    /// Create an IElementFrame instance from specified view and SourcePoints
    /// </summary>
    public abstract IElementFrame CreateBlockPointsBinding(TextView view, SourcePoint startPoint, SourcePoint endPoint);
  }
}
