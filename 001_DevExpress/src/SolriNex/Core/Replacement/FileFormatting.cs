/*
 * Collects source ranges to reformat for each file and applies them later. FileFormatting ties one
 * file path to a text buffer, opening the file when no buffer is loaded. It wraps each added range
 * in a FormatRange, whose range is re-read from buffer edit points every time it is asked for.
 * FileFormattingCollection keys these objects by buffer path and folds a second FileFormatting for
 * the same path into the first. Its Execute formats every stored range, one file after another.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;
using System.IO;
using DevExpress.ZenmeRix.TextBuffers;

namespace DevExpress.SolriNex.Core.Replacement {
  internal class FileFormatting {
    #region Fields
    /// <summary>
    /// Ranges in insertion order; Execute formats them in this same order.
    /// </summary>
    private List<FormatRange> _FormatRanges;
    private ITextBuffer _Buffer;
    private SourceFile _File;
    #endregion

    #region Public Methods
    public FileFormatting(string path) {
      if (SolriNex.StrUtil.IsNullOrEmpty(path))
        throw new ArgumentException("file path should be assigned", "path");

      _FormatRanges = new List<FormatRange>();
      // A buffer already loaded for the path is reused; the file is opened only when this lookup
      // yields null.
      _Buffer = SolriNex.TextBuffers[path];
      if (_Buffer == null) {
        _Buffer = SolriNex.TextBuffers.Open(path);
      }
      SolutionElement solution = SolriNex.Source.ActiveSolution;
      _File = (solution != null) ? solution.FindSourceFile(path) : null;
    }

    /// <summary>
    /// Returns null and stores nothing when no buffer is bound, so callers must handle a null
    /// result.
    /// </summary>
    public FormatRange AddFormatRange(SourceRange range) {
      if (_Buffer == null)
        return null;

      FormatRange result = new FormatRange(_Buffer, range);
      _FormatRanges.Add(result);
      return result;
    }
    public void AddFormatRanges(SourceRangeCollection ranges) {
      if (ranges == null)
        return;

      foreach (SourceRange r in ranges)
        AddFormatRange(r);
    }
    /// <summary>
    /// Each range is rebuilt against this object's own buffer from its current Range, so ranges
    /// taken from another FileFormatting for the same path become new edit points here.
    /// </summary>
    public void AddFormatRanges(IEnumerable<FormatRange> ranges) {
      if (ranges == null)
        return;

      foreach (var r in ranges)
        AddFormatRange(r.Range);
    }
    public void Execute() {
      // With no buffer or no ranges there is nothing to format.
      if (_Buffer == null || _FormatRanges == null || _FormatRanges.Count == 0)
        return;

      TextDocument doc = SolriNex.Documents.ActiveTextDocument;

      // The active document is used only when its full name matches this buffer's exactly, because
      // string.Compare here is case-sensitive; otherwise formatting goes through the buffer.
      if (doc != null && string.Compare(((ITextBuffer)doc).FullName, _Buffer.FullName) != 0)
        doc = null;

      for (int i = 0; i < _FormatRanges.Count; i++) {
        FormatRange formatRange = _FormatRanges[i];
        // Ranges that have collapsed to empty are skipped rather than formatted.
        if (formatRange == null || formatRange.Range.IsEmpty)
          continue;

        if (doc == null)
          _Buffer.Format(formatRange.Range);
        else
          doc.Format(formatRange.Range, true);
     }
    }

    #endregion

    public string Path {
      get {
        if (_Buffer == null)
          return string.Empty;
        return _Buffer.FullName;
      }
    }
    public IEnumerable<FormatRange> FormatRanges {
      get { return _FormatRanges; }
    }
  }
  
  internal class FileFormattingCollection {
    #region Fields
    private Dictionary<string, FileFormatting> _Formattings;
    #endregion

    #region Public Methods
    public FileFormattingCollection() {
      _Formattings = new Dictionary<string,FileFormatting>();
    }
    public void Add(FileFormatting formatting) {
      if (formatting == null)
        return;

      // A second FileFormatting for a path already present is not stored; its ranges are copied
      // into the existing one instead.
      FileFormatting formattingContainer = this[formatting.Path];
      if (formattingContainer != null) {
        formattingContainer.AddFormatRanges(formatting.FormatRanges);
        return;
      }
      // The key is the buffer's full name, the same value the indexer is later queried with.
      _Formattings.Add(formatting.Path, formatting);
    }
    public FormatRange Add(string path, SourceRange range) {
      // A null or empty path, or an empty range, adds nothing and returns null.
      if (string.IsNullOrEmpty(path) || range.IsEmpty)
        return null;

      FileFormatting formatting = new FileFormatting(path);
      FormatRange result = formatting.AddFormatRange(range);

      Add(formatting);
      return result;
    }

    private bool Contains(string path) {
      return this[path] != null;
    }
    public void Clear() {
      _Formattings.Clear();
    }
    public void Execute() {
      foreach (FileFormatting formatting in _Formattings.Values)
        formatting.Execute();

    }
    #endregion

    public FileFormatting this[string path] {
      get {
        FileFormatting result;
        // An unknown path yields null instead of throwing.
        if (_Formattings.TryGetValue(path, out result))
          return result;
        return null;
      }
    }
  }

  internal class FormatRange {
    #region Fields
    /// <summary>
    /// Start and end are kept as edit points in the buffer rather than as fixed line and offset
    /// values.
    /// </summary>
    private ITextEditPoint _Start;
    private ITextEditPoint _End;
    private SourceRange _Range = SourceRange.Empty;
    #endregion

    #region Public Methods
    public FormatRange(ITextBuffer buffer, SourceRange range) {
      _Start = buffer.NewEditPoint(range.Start.Line, range.Start.Offset);
      // The two ends get opposite pushable settings, so an edit exactly at one boundary is treated
      // differently at the start than at the end.
      _Start.IsPushable = false;

      _End = buffer.NewEditPoint(range.End.Line, range.End.Offset);
      _End.IsPushable = true;
    }
    #endregion Public Methods

    #region Private Methods
    private void ValidateRange() {
      // Rebuilds the cached range only when either edit point no longer matches it; _Range begins
      // as SourceRange.Empty, so the first read compares the edit points against that.
      if (_Range.Start.Line != _Start.Line || _Range.Start.Offset != _Start.Offset ||
          _Range.End.Line != _End.Line || _Range.End.Offset != _End.Offset)
        _Range = new SourceRange(_Start.SourcePoint, _End.SourcePoint);
    }
    #endregion Private Methods

    public SourceRange Range {
      get {
        ValidateRange();
        return _Range;
      }
    }
  }
}
