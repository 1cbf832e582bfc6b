using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement
{
  /// <summary>
  /// The processor of plain file changes: the change's text goes into the buffer as it is, with no link tags to
  /// take out and nothing to do once the buffer has changed.
  /// </summary>
  class DefaultFileChangeProcessor : FileChangeProcessor
  {
    protected override string ProcessChangeTags(FileChange change, out object data)
    {
      data = null;
      return change.Text ?? string.Empty;
    }
    public override void AfterTextBufferChanged(FileSourceRange range)
    {
    }
  }
}
