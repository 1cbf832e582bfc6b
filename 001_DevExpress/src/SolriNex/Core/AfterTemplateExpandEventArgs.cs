using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
  public class AfterTemplateExpandEventArgs : EventArgs
  {
    #region Fields
    private TextDocument _TextDocument;
    private TextView _TextView;
    private int _Line;
    private string _TemplateName;
    private SourceRange _Range;
    #endregion

    public AfterTemplateExpandEventArgs()
    {
      this.ClearValues();
    }

    public AfterTemplateExpandEventArgs(TextDocument textDocument, TextView textView, string templateName, int line, SourceRange range)
    {
      this.SetValues(textDocument, textView, templateName, line, range);
    }

    /// <summary>
    /// These are public but hidden from IntelliSense, so code holding an instance can refill or
    /// reset it in place. The properties below have no setters.
    /// </summary>
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public void ClearValues()
    {
      _TextDocument = null;
      _TextView = null;
      _TemplateName = string.Empty;
      _Line = 0;
      _Range = SourceRange.Empty;
    }

    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public void SetValues(TextDocument textDocument, TextView textView, string templateName, int line, SourceRange range)
    {
      _TextDocument = textDocument;
      _TextView = textView;
      _TemplateName = templateName;
      _Line = line;
      _Range = range;
    }

    #region properties
    public TextDocument TextDocument { get { return _TextDocument; } }
    public TextView TextView { get { return _TextView; } }
    public string TemplateName { get { return _TemplateName; } }
    public int Line { get { return _Line; } }
    public SourceRange Range { get { return _Range; } }
    #endregion
  }
}
