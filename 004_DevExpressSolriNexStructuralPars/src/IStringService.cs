/*
 * Declares text helpers for source strings. They cover splitting and counting lines and checking
 * line terminators. They convert between character indexes and SourcePoint or SourceRange
 * positions, and they edit text by ranges or at a paste point.
 */
using DevExpress.SolriNex.Text;

namespace DevExpress.SolriNex.StructuralParser {
  public interface IStringService {
    bool IsNullOrEmpty(string value);
    string[] SplitLines(string text);
    bool EndsWithLineTerminator(string s);
    int GetLastLineTerminatorIndex(string s);
    TagText GetLastLineTerminator(string s);
    int GetLineLength(string text, int line);
    int CountLines(string text);
    string[] SplitLines(string text, bool removeLastIfEmpty);
    /// <summary>
    /// Both halves of the line come back through out parameters, split at the given offset.
    /// </summary>
    void SplitCodeLine(string textLine, int offset, out string leftText, out string rightText);
    string GetText(string text, SourceRange r);
    string[] FillArray(string text, int length);
    string SetText(string fileText, SourceRange[] ranges, string text);
    /// <summary>
    /// This SetText overload also returns a SourceRange array through newRanges.
    /// </summary>
    string SetText(string fileText, SourceRange[] ranges, string text, out SourceRange[] newRanges);
    string RemoveText(string text, SourcePoint statPoint, SourcePoint endPoint);
    string PasteText(string text, int line, int offset, string value);
    string PasteText(string text, SourcePoint pastePoint, string value);
    SourceRange ToSourceRange(string text, int startIndex, int endIndex);
    SourcePoint ToSourcePoint(string text, int index);
    int ToIndex(string text, SourcePoint point);
    /// <summary>
    /// value is passed by ref, so the caller's string can be replaced while the TagText entries are
    /// returned.
    /// </summary>
    TagText[] RemoveTextTags(ref string value, string startTag, string endTag);
    int GetClosingWhiteSpaceCharCount(string text);
    string RemoveLastLineTerminator(string s);
  }
}
