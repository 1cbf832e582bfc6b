/*
 * Inserts replacement text into a text buffer after stripping markup tags from it, and carries the
 * tag positions along as attached data. ChangeTextBuffer asks the subclass to process the tags,
 * writes the resulting text over the change's range and returns the new range with the tag data
 * attached. AfterTextBufferChanged then converts that data into document positions. The multi-link
 * processor turns each tag into a LinkInfo holding its range, propagation mode and group.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Core.Replacement;

namespace DevExpress.SolriNex.Core.Replacement
{
  internal class LinkInfo
  {
    public SourceRange Range { get; set; }
    public string PropagationGroup { get; set; }
    public Propagation Propagation { get; set; }
  }
  public abstract class FileChangeProcessor
  {
    public abstract void AfterTextBufferChanged(FileSourceRange range);
    public virtual FileSourceRange ChangeTextBuffer(DevExpress.ZenmeRix.TextBuffers.ITextBuffer buffer, SourceFile fileNode, FileChange change)
    {
      object data;
      string result = ProcessChangeTags(change, out data);
      // The text written is the tag-stripped result, so the tag indices in data refer to it and
      // not to change.Text.
      SourceRange range = buffer.SetText(change.Range, result);
      return new FileSourceRange(fileNode, range) {Data = data};
    }
    protected abstract string ProcessChangeTags(FileChange change, out object data);
    /// <summary>
    /// Converts each tag's start and end character indices in text into line and offset ranges;
    /// null text or tags gives null, not an empty array.
    /// </summary>
    protected static SourceRange[] TagsToRanges(string text, DevExpress.SolriNex.Text.TagText[] tags)
    {
      if (text == null || tags == null)
        return null;
      int tagCount = tags.Length;
      SourceRange[] result = new SourceRange[tagCount];
      for (int i = 0; i < tagCount; i++)
        result[i] = SolriNex.StrUtil.ToSourceRange(text, tags[i].StartIndex, tags[i].EndIndex);
      return result;
    }
  }
  
  class MultiLinkFileChangeProcessor : FileChangeProcessor
  {
    protected static LinkInfo[] TagsToLinkRanges(string text, DevExpress.SolriNex.Text.TagText[] tags)
    {
      if (text == null || tags == null)
        return null;
      int tagCount = tags.Length;
      LinkInfo[] result = new LinkInfo[tagCount];
      for (int i = 0; i < tagCount; i++)
      {
        var t = tags[i];
        SourceRange linkedRange = SolriNex.StrUtil.ToSourceRange(text, t.StartIndex, t.EndIndex);
        LinkInfo item = new LinkInfo();
        item.Range = linkedRange;
        // When a tag has no parameters, Propagation keeps its default value and no group is set.
        if(t.Parameters != null)
        {
          if(t.Parameters.Length > 0)
          {
            // Always is assigned first, so a first parameter that Enum.Parse rejects, such as a
            // misspelled or differently cased name, leaves the link as Always.
            item.Propagation = Propagation.Always;
            try { item.Propagation = (Propagation)Enum.Parse(typeof(Propagation), t.Parameters[0]);}
            catch{}
          }
          if (t.Parameters.Length > 1)
            item.PropagationGroup = t.Parameters[1];
        }
        result[i] = item;
      }
        
      return result;
    }
    protected override string ProcessChangeTags(FileChange change, out object data)
    {
      data = null;
      // Null text is treated as empty so tag removal always has a string to work on.
      string result = change.Text;
      if (result == null)
        result = string.Empty;
      System.Collections.ArrayList collected;
      // Tags are removed from result in place, and collected holds them with indices into the
      // stripped text.
      collected = SolriNex.StrUtil.RemoveMultiLinkTags(ref result);

      data = TagsToLinkRanges(result, (DevExpress.SolriNex.Text.TagText[])collected.ToArray(typeof(DevExpress.SolriNex.Text.TagText)));
      return result;
    }
    public override void AfterTextBufferChanged(FileSourceRange range)
    {
      if (range == null || range.Data == null)
        return;
      LinkInfo[] linkedRanges = range.Data as LinkInfo[];
      if (linkedRanges == null || linkedRanges.Length == 0)
        return;
      // Link ranges were computed relative to the inserted text. Each one is moved into document
      // coordinates, using the start of the inserted range as origin, and stored back into the
      // same LinkInfo.
      SourcePoint point = range.Range.Start;
      for (int i = 0; i < linkedRanges.Length; i++)
      {
        SourceRange linkedRange = linkedRanges[i].Range.RestoreToDocument(point);
        LinkInfo item = linkedRanges[i];
        if (item != null)
          item.Range = linkedRange;
      }
    }
  }
}
