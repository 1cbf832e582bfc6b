/*
 * Reports the code issues found before and after checking one change item, and whether that check
 * was aborted; every value is fixed at construction.
 */
namespace DevExpress.SolriNex.Core
{
  using System;
  using System.Collections.Generic;
  using DevExpress.SolriNex.StructuralParser;

  public class CodeIssuesCheckedEventArgs : EventArgs
  {
    #region Constructors
    /// <summary>
    /// Chains to the full constructor with wasAborted false.
    /// </summary>
    public CodeIssuesCheckedEventArgs(ChangeDescriptorItem changeItem, IEnumerable<CodeIssue> oldCodeIssues, IEnumerable<CodeIssue> newCodeIssues)
      : this(changeItem, oldCodeIssues, newCodeIssues, false){}
    public CodeIssuesCheckedEventArgs(ChangeDescriptorItem changeItem, IEnumerable<CodeIssue> oldCodeIssues, IEnumerable<CodeIssue> newCodeIssues, bool wasAborted)
    {
      _ChangeItem = changeItem;
      _OldCodeIssues = oldCodeIssues;
      _NewCodeIssues = newCodeIssues;
      _WasAborted = wasAborted;
    }
    #endregion

    #region Private variables
    /// <summary>
    /// Sequences are stored as passed in, so a lazily built sequence is only enumerated when a
    /// handler reads it.
    /// </summary>
    private IEnumerable<CodeIssue> _OldCodeIssues;
    private IEnumerable<CodeIssue> _NewCodeIssues;
    private ChangeDescriptorItem _ChangeItem;
    private bool _WasAborted;
    #endregion

    public ChangeDescriptorItem ChangeItem
    {
      get { return _ChangeItem; }
    }

    /// <summary>
    /// Returns the change item's FileNode, or null when no change item was given, instead of
    /// throwing.
    /// </summary>
    public SourceFile FileNode
    {
      get
      {
        if (_ChangeItem != null)
          return _ChangeItem.FileNode;
        return null;
      }
    }

    public bool WasAborted
    {
      get { return _WasAborted; }
    }

    public IEnumerable<CodeIssue> OldCodeIssues
    {
      get { return _OldCodeIssues; }
    }

    public IEnumerable<CodeIssue> NewCodeIssues
    {
      get { return _NewCodeIssues; }
    }
  }
}
