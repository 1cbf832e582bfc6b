/*
 * Replaces a set of source ranges in a file with new text and reports where each replacement ended
 * up. ChangeFile first asks the document services for an IDocument for the path. If one is found,
 * it queues one replacement per range, applies them together and reads back each bound range.
 * Otherwise ChangeFileOnDisk reads the file in its detected encoding, rewrites the text through
 * the string service and saves it in that same encoding. ChangeFile leaves newRanges null when
 * ranges is null or empty.
 */
using System;
using System.IO;
using System.Text;
namespace DevExpress.SolriNex.StructuralParser {
	public class ChangeFileHelper {
		/// <summary>
		/// Only the ReadOnly flag is cleared and other attributes are kept, so the StreamWriter in
		/// SaveFile can open the file to overwrite it; Refresh reloads the cached attributes.
		/// </summary>
		private static void MakeFileWritableIfNeeded(string path) {
			FileInfo info = new FileInfo(path);
			FileAttributes attributes = info.Attributes;
			if((attributes & FileAttributes.ReadOnly) == FileAttributes.ReadOnly) {
				info.Attributes = info.Attributes & ~FileAttributes.ReadOnly;
				info.Refresh();
			}
		}
		static string ReadFile(string path, out Encoding encoding) {
			// Encoding.Default is reported when nothing is read, so callers still get an encoding
			// to save with.
			encoding = Encoding.Default;
			if(path == null || path.Length == 0)
				return string.Empty;
			string text = string.Empty;
			// The true flag lets the reader detect a byte order mark, so CurrentEncoding is only
			// meaningful after the read.
			using(StreamReader reader = new StreamReader(path, true)) {
				text = reader.ReadToEnd();
				encoding = reader.CurrentEncoding;
			}
			return text;
		}
		static void SaveFile(string path, string text, Encoding encoding) {
			// An empty result is never written, so a file whose new text would be empty is left as
			// it was instead of being truncated.
			if(path == null || path.Length == 0 || text == null || text.Length == 0)
				return;
			MakeFileWritableIfNeeded(path);
			// Passing false overwrites rather than appends, and the encoding from ReadFile keeps
			// the file in the encoding it was read with.
			using(StreamWriter writer = new StreamWriter(path, false, encoding)) {
				writer.Write(text);
			}
		}
		static IDocument GetTextDocument(string path) {
			if(path == null || path.Length == 0)
				return null;
			IDocument document = ParserServices.DocumentServices.GetIDocumentImplementor(path);
			if(document != null)
				return document;
			return null;
		}
		static string[] ToStrings(object[] values) {
			if(values == null || values.Length == 0)
				return new string[0];
			string[] strings = new string[values.Length];
			for(int i = 0; i < strings.Length; i++)
				strings[i] = (string)values[i];
			return strings;
		}
		static void ChangeTextDocument(IDocument document, SourceRange[] ranges, string text, out SourceRange[] newRanges) {
			newRanges = null;
			if(ranges == null || ranges.Length == 0)
				return;
			if(text == null)
				text = string.Empty;
			// The filled array is passed as one expansion per range; the overload below does
			// nothing unless its length equals ranges.Length.
			string[] strings = ParserServices.StringService.FillArray(text, ranges.Length);
			ChangeTextDocument(document, ranges, strings, out newRanges);
		}
		static void ChangeTextDocument(IDocument document, SourceRange[] ranges, string[] expansions, out SourceRange[] newRanges) {
			newRanges = null;
			if(document == null || ranges == null || ranges.Length == 0 || expansions == null || expansions.Length == 0 || ranges.Length != expansions.Length)
				return;
			// All replacements are queued and bound before ApplyQueuedEdits runs, and the bound
			// ranges are read only afterwards, so they give positions after the edits.
			System.Collections.ArrayList queue = new System.Collections.ArrayList();
			int num = ranges.Length;
			for(int i = 0; i < num; i++) {
				QueuedReplace qRange = document.QueueReplace(ranges[i], expansions[i]);
				qRange.BindToCode(document);
				queue.Add(qRange);
			}
			document.ApplyQueuedEdits();
			num = queue.Count;
			newRanges = new SourceRange[num];
			for(int i = 0; i < num; i++) {
				QueuedReplace qRange = (QueuedReplace)queue[i];
				// The bound range is copied before RemoveBinding, and newRanges keeps the order of
				// the input ranges.
				newRanges[i] = new SourceRange(qRange.BoundRange);
				qRange.RemoveBinding();
			}
		}
		static void UpdateRanges(FileSourceRangeCollection fileRanges, SourceRange[] newFileRanges) {
			// Counts must match one to one; on a mismatch nothing is updated.
			if(fileRanges.Count != newFileRanges.Length)
				return;
			for(int i = 0; i < fileRanges.Count; i++)
				fileRanges[i].Range = newFileRanges[i];
		}
		public static void ChangeFileOnDisk(string path, SourceRange[] ranges, string text) {
			SourceRange[] newRanges;
			ChangeFileOnDisk(path, ranges, text, out newRanges);
		}
		public static void ChangeFileOnDisk(string path, SourceRange[] ranges, string text, out SourceRange[] newRanges) {
			Encoding encoding;
			string oldFileText = ReadFile(path, out encoding);
			// SetText gets the whole file text and every range, and it produces both the new text
			// and newRanges.
			oldFileText = ParserServices.StringService.SetText(oldFileText, ranges, text, out newRanges);
			SaveFile(path, oldFileText, encoding);
		}
		public static void ChangeFile(string path, SourceRange[] ranges, string text) {
			SourceRange[] newRanges;
			ChangeFile(path, ranges, text, out newRanges);
		}
		public static void ChangeFile(string path, SourceRange[] ranges, string text, out SourceRange[] newRanges) {
			newRanges = null;
			if(ranges == null || ranges.Length == 0)
				return;
			if(text == null)
				text = string.Empty;
			IDocument document = GetTextDocument(path);
			if(document != null) {
				ChangeTextDocument(document, ranges, text, out newRanges);
				return;
			}
			ChangeFileOnDisk(path, ranges, text, out newRanges);
		}
	}
}
