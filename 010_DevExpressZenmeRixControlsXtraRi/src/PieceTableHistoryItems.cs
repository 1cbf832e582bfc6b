/*
 * Records each structural edit of the piece table (ranges inserted, split, joined or deleted;
 * paragraphs inserted, deleted or merged; sections inserted or deleted) as a history item whose
 * RedoCore and UndoCore reverse each other. Each item reports the change to the document model
 * through its On... notifications. Items that remove or join things store what they took away
 * during redo, such as ranges, paragraphs, sections, a tail range, old lengths or properties, so
 * undo puts back the very same objects. The two inserters build an item, add it to the document's
 * history and then execute it.
 */
using System.Collections.Generic;
using System.Drawing;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// A change to the ranges of one paragraph, starting at range PieceTableIndex.
	/// </summary>
	public abstract class PieceTableHistoryItem : HistoryItem {
		/// <summary>
		/// Index of the paragraph whose ranges change; it is passed to the range and paragraph
		/// notifications.
		/// </summary>
		public ParagraphIndex ParagraphIndex { get; set; }
		/// <summary>
		/// Index into the piece table's single range list shared by all paragraphs, not an offset
		/// inside the paragraph; paragraphs locate their ranges by StartRangeIndex and
		/// EndRangeIndex in the same list.
		/// </summary>
		public RangeIndex PieceTableIndex { get; set; }
	}
	/// <summary>
	/// Inserts a text range of NewLength characters of the buffer from StartIndex. The new range
	/// takes the formatting of the range it is put before.
	/// </summary>
	public class TextRangeInsertedHistoryItem : PieceTableHistoryItem {
		/// <summary>
		/// Offset in the text buffer where the new range's characters begin.
		/// </summary>
		public int StartIndex { get; set; }
		public int NewLength { get; set; }
		public override HistoryOperation Operation { get { return HistoryOperation.InsertText; } }
		/// <summary>
		/// Execute is overridden here: it builds the range once, records it on the piece table as
		/// the last inserted range, index and history item, and keeps it for later redo.
		/// </summary>
		public override void Execute(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			TextRange range = new TextRange(pieceTable.Paragraphs[ParagraphIndex], StartIndex, NewLength);
			// The range now at PieceTableIndex will follow the new one. When the index equals the
			// range count (for example 5 with 5 ranges), the insert is an append and there is
			// nothing to copy from, so the range keeps the formatting its constructor gave it.
			if (PieceTableIndex < new RangeIndex(pieceTable.Ranges.Count))
				range.CopyFormattingFrom(pieceTable.Ranges[PieceTableIndex]);
			pieceTable.Ranges.Insert(PieceTableIndex, range);
			documentModel.OnRangeInserted(ParagraphIndex, PieceTableIndex, NewLength);
			pieceTable.LastInsertedRange = range;
			pieceTable.LastInsertedRangeIndex = PieceTableIndex;
			pieceTable.LastInsertedHistoryItem = this;
			// Redo reinserts this same object, so it keeps the formatting copied above.
			inserted = range;
		}
		TextRange inserted;
		/// <summary>
		/// Relies on the range list being as Execute left it, with the inserted range still at
		/// PieceTableIndex.
		/// </summary>
		protected override void UndoCore(DocumentModel documentModel) {
			documentModel.PieceTable.ResetMerging();
			documentModel.PieceTable.Ranges.RemoveAt(PieceTableIndex);
			documentModel.OnRangeRemoved(ParagraphIndex, PieceTableIndex, NewLength);
		}
		/// <summary>
		/// Unlike Execute, redo leaves the piece table's last-inserted fields untouched.
		/// </summary>
		protected override void RedoCore(DocumentModel documentModel) {
			documentModel.PieceTable.Ranges.Insert(PieceTableIndex, inserted);
			documentModel.OnRangeInserted(ParagraphIndex, PieceTableIndex, NewLength);
		}
	}
	/// <summary>
	/// Splits a range in two at SplitOffset; both halves keep its formatting.
	/// </summary>
	public class TextRangeSplittedHistoryItem : PieceTableHistoryItem {
		/// <summary>
		/// Number of characters kept by the first half; the second half gets the rest.
		/// </summary>
		public int SplitOffset { get; set; }
		public override HistoryOperation Operation { get { return HistoryOperation.SplitTextRange; } }
		/// <summary>
		/// Example: a range of 10 characters split at 4 has halves of 4 and 6; undo adds the 6 back
		/// to get 10 and drops the second half.
		/// </summary>
		protected override void UndoCore(DocumentModel documentModel) {
			TextRangeCollection ranges = documentModel.PieceTable.Ranges;
			int tailLength = ranges[PieceTableIndex + 1].Length;
			ranges[PieceTableIndex].Length += tailLength;
			ranges.RemoveAt(PieceTableIndex + 1);
			documentModel.OnRangeJoined(ParagraphIndex, PieceTableIndex, SplitOffset, tailLength);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			TextRangeCollection ranges = documentModel.PieceTable.Ranges;
			TextRangeBase range = ranges[PieceTableIndex];
			// Built from the range's values before it is shortened. With StartIndex 100, Length 10
			// and SplitOffset 4, the tail starts at buffer offset 104 with length 6.
			TextRange tail = new TextRange(range.Paragraph, range.StartIndex + SplitOffset, range.Length - SplitOffset);
			tail.CopyFormattingFrom(range);
			// Must come after the tail is built, because the tail reads the old length.
			range.Length = SplitOffset;
			ranges.Insert(PieceTableIndex + 1, tail);
			documentModel.OnRangeSplitted(ParagraphIndex, PieceTableIndex, SplitOffset);
		}
	}
	/// <summary>
	/// Joins range PieceTableIndex with the next one.
	/// </summary>
	public class TextRangesJoinedHistoryItem : PieceTableHistoryItem {
		/// <summary>
		/// The removed second range and the first range's length before the join. RedoCore sets
		/// both, and UndoCore needs them to split at the same point with the same object.
		/// </summary>
		TextRangeBase tail;
		int splitOffset;
		public override HistoryOperation Operation { get { return HistoryOperation.JoinTextRanges; } }
		protected override void UndoCore(DocumentModel documentModel) {
			TextRangeCollection ranges = documentModel.PieceTable.Ranges;
			ranges[PieceTableIndex].Length = splitOffset;
			ranges.Insert(PieceTableIndex + 1, tail);
			documentModel.OnRangeSplitted(ParagraphIndex, PieceTableIndex, splitOffset);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			TextRangeCollection ranges = documentModel.PieceTable.Ranges;
			TextRangeBase first = ranges[PieceTableIndex];
			tail = ranges[PieceTableIndex + 1];
			// Captured before the length grows: ranges of 4 and 6 characters give splitOffset 4
			// and a joined length of 10.
			splitOffset = first.Length;
			first.Length += tail.Length;
			ranges.RemoveAt(PieceTableIndex + 1);
			documentModel.PieceTable.ResetMerging();
			documentModel.OnRangeJoined(ParagraphIndex, PieceTableIndex, splitOffset, tail.Length);
		}
	}
	/// <summary>
	/// Deletes DeletedRangeCount ranges of a paragraph from PieceTableIndex.
	/// </summary>
	public class TextRangesDeletedHistoryItem : PieceTableHistoryItem {
		/// <summary>
		/// Ranges removed by the latest redo, in their original order.
		/// </summary>
		readonly List<TextRangeBase> deleted = new List<TextRangeBase>();
		public int DeletedRangeCount { get; set; }
		public override HistoryOperation Operation { get { return HistoryOperation.DeleteTextRanges; } }
		protected override void UndoCore(DocumentModel documentModel) {
			for (int i = 0; i < deleted.Count; i++) {
				// Inserting at PieceTableIndex + i puts the ranges back in the order they had.
				documentModel.PieceTable.Ranges.Insert(PieceTableIndex + i, deleted[i]);
				documentModel.OnRangeInserted(ParagraphIndex, PieceTableIndex + i, deleted[i].Length);
			}
		}
		protected override void RedoCore(DocumentModel documentModel) {
			TextRangeCollection ranges = documentModel.PieceTable.Ranges;
			documentModel.PieceTable.ResetMerging();
			// Cleared so a repeated redo does not keep ranges from the previous run.
			deleted.Clear();
			for (int i = 0; i < DeletedRangeCount; i++) {
				// Always index PieceTableIndex, because each removal shifts the next range down; a
				// count of 3 removes the ranges at k, k+1 and k+2 of the original list.
				TextRangeBase range = ranges[PieceTableIndex];
				deleted.Add(range);
				ranges.RemoveAt(PieceTableIndex);
				documentModel.OnRangeRemoved(ParagraphIndex, PieceTableIndex, range.Length);
			}
		}
	}
	/// <summary>
	/// Deletes all ranges of a paragraph, its mark included, before the paragraph itself goes.
	/// </summary>
	public class AllParagraphRangesDeletedHistoryItem : TextRangesDeletedHistoryItem {
	}
	/// <summary>
	/// Inserts a paragraph mark at range PieceTableIndex of a paragraph: a new paragraph takes the
	/// ranges before the mark and the mark, with the old paragraph's formatting; the old paragraph
	/// keeps the rest.
	/// </summary>
	public class ParagraphInsertedHistoryItem : PieceTableHistoryItem {
		public int StartIndex { get; set; }
		/// <summary>
		/// Created with the old paragraph's properties on the first redo only; later redos reuse
		/// it, so undo and redo work on one paragraph object.
		/// </summary>
		Paragraph inserted;
		public override HistoryOperation Operation { get { return HistoryOperation.InsertParagraph; } }
		protected override void RedoCore(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			Paragraph paragraph = pieceTable.Paragraphs[ParagraphIndex];
			if (inserted == null) {
				inserted = new Paragraph(documentModel);
				inserted.CopyPropertiesFrom(paragraph);
			}
			ParagraphRange mark = new ParagraphRange(inserted);
			mark.StartIndex = StartIndex;
			// Inserting the mark shifts every later range up by one, which is why the old
			// paragraph's EndRangeIndex grows by one below.
			pieceTable.Ranges.Insert(PieceTableIndex, mark);
			inserted.Index = ParagraphIndex;
			inserted.LogPosition = paragraph.LogPosition;
			inserted.StartRangeIndex = paragraph.StartRangeIndex;
			inserted.EndRangeIndex = PieceTableIndex;
			inserted.Length = 0;
			// The new paragraph owns the old paragraph's ranges from its start through the mark,
			// and its length is their sum.
			for (RangeIndex i = inserted.StartRangeIndex; i <= PieceTableIndex; i++) {
				pieceTable.Ranges[i].Paragraph = inserted;
				inserted.Length += pieceTable.Ranges[i].Length;
			}
			// Example: an old paragraph of 10 characters whose ranges up to the mark total 4 keeps
			// 10 - (4 - 1) = 7. The two paragraphs together hold 11, one more than before, and the
			// old one now starts right after the new one.
			paragraph.StartRangeIndex = PieceTableIndex + 1;
			paragraph.EndRangeIndex += 1;
			paragraph.LogPosition = inserted.LogPosition + inserted.Length;
			paragraph.Length -= inserted.Length - 1;
			// The new paragraph takes ParagraphIndex and the old one moves to ParagraphIndex + 1.
			pieceTable.Paragraphs.Insert(ParagraphIndex, inserted);
			// The containing section's last paragraph index grows by one for the added paragraph.
			SectionIndex sectionIndex = pieceTable.LookupSectionIndexByParagraphIndex(ParagraphIndex);
			pieceTable.Sections[sectionIndex].LastParagraphIndex += 1;
			documentModel.OnParagraphInserted(sectionIndex, ParagraphIndex);
			// Recalculation starts at ParagraphIndex + 2, the first paragraph after both halves.
			pieceTable.RecalcParagraphsPositionsCore(ParagraphIndex + 2, 1, 1);
			pieceTable.ResetMerging();
		}
		protected override void UndoCore(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			Paragraph paragraph = pieceTable.Paragraphs[ParagraphIndex + 1];
			// Ranges before the mark go back to the old paragraph; the mark itself, at
			// PieceTableIndex, is removed below rather than reassigned.
			for (RangeIndex i = inserted.StartRangeIndex; i < PieceTableIndex; i++)
				pieceTable.Ranges[i].Paragraph = paragraph;
			SectionIndex sectionIndex = pieceTable.LookupSectionIndexByParagraphIndex(ParagraphIndex);
			// In the paragraph items, removal is reported before the paragraph leaves the list and
			// insertion after it enters, so the notification finds the paragraph in place.
			documentModel.OnParagraphRemoved(sectionIndex, ParagraphIndex);
			pieceTable.Sections[sectionIndex].LastParagraphIndex += -1;
			pieceTable.Paragraphs.RemoveAt(ParagraphIndex);
			pieceTable.Ranges.RemoveAt(PieceTableIndex);
			// Reverses the redo arithmetic: 7 + (4 - 1) = 10 restores the old length, and the
			// start range, end range and log position return to their values before the split.
			paragraph.StartRangeIndex = inserted.StartRangeIndex;
			paragraph.EndRangeIndex += -1;
			paragraph.LogPosition = inserted.LogPosition;
			paragraph.Length += inserted.Length - 1;
			// Paragraphs from ParagraphIndex + 1 on are recalculated with the negated arguments of
			// the redo.
			pieceTable.RecalcParagraphsPositionsCore(ParagraphIndex + 1, -1, -1);
			pieceTable.ResetMerging();
		}
	}
	/// <summary>
	/// Removes DeletedParagraphsCount paragraphs whose ranges were deleted before.
	/// </summary>
	public class ParagraphsDeletedHistoryItem : HistoryItem {
		/// <summary>
		/// Paragraphs removed by the latest redo, in order; undo reinserts these same objects.
		/// </summary>
		readonly List<Paragraph> deleted = new List<Paragraph>();
		public SectionIndex SectionIndex { get; set; }
		public ParagraphIndex ParagraphIndex { get; set; }
		public int DeletedParagraphsCount { get; set; }
		public override HistoryOperation Operation { get { return HistoryOperation.DeleteParagraphs; } }
		protected override void RedoCore(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			deleted.Clear();
			for (int i = 0; i < DeletedParagraphsCount; i++) {
				// Always ParagraphIndex, since each removal moves the next paragraph into it; the
				// section loses one paragraph per iteration.
				deleted.Add(pieceTable.Paragraphs[ParagraphIndex]);
				documentModel.OnParagraphRemoved(SectionIndex, ParagraphIndex);
				pieceTable.Sections[SectionIndex].LastParagraphIndex += -1;
				pieceTable.Paragraphs.RemoveAt(ParagraphIndex);
			}
		}
		protected override void UndoCore(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			for (int i = 0; i < deleted.Count; i++) {
				ParagraphIndex index = ParagraphIndex + i;
				deleted[i].Index = index;
				pieceTable.Paragraphs.Insert(index, deleted[i]);
				pieceTable.Sections[SectionIndex].LastParagraphIndex += 1;
				documentModel.OnParagraphInserted(SectionIndex, index);
			}
		}
	}
	/// <summary>
	/// Joins EndParagraph, the next paragraph, into StartParagraph, whose mark was deleted before.
	/// The joined paragraph keeps the first paragraph's formatting or takes the second's.
	/// </summary>
	public class MergeParagraphsHistoryItem : HistoryItem {
		/// <summary>
		/// StartParagraph's values saved by RedoCore before the merge, so UndoCore can restore its
		/// length and last range, and also its properties when they were replaced.
		/// </summary>
		int startLength;
		RangeIndex startEndRangeIndex;
		ParagraphProperties oldProperties;
		public Paragraph StartParagraph { get; set; }
		public Paragraph EndParagraph { get; set; }
		public bool UseFirstParagraphStyle { get; set; }
		public override HistoryOperation Operation { get { return HistoryOperation.MergeParagraphs; } }
		protected override void RedoCore(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			startLength = StartParagraph.Length;
			startEndRangeIndex = StartParagraph.EndRangeIndex;
			// EndParagraph's own StartRangeIndex, EndRangeIndex and Length are left as they are,
			// so UndoCore can hand the same ranges back to it.
			for (RangeIndex i = EndParagraph.StartRangeIndex; i <= EndParagraph.EndRangeIndex; i++)
				pieceTable.Ranges[i].Paragraph = StartParagraph;
			StartParagraph.EndRangeIndex = EndParagraph.EndRangeIndex;
			StartParagraph.Length += EndParagraph.Length;
			// When the second paragraph's style wins, a copy of the first paragraph's properties
			// is kept first. Otherwise oldProperties is not set, and undo skips the restore when
			// it is null.
			if (!UseFirstParagraphStyle) {
				oldProperties = new ParagraphProperties(StartParagraph);
				oldProperties.CopyFromCore(StartParagraph.ParagraphProperties);
				StartParagraph.ParagraphProperties.CopyFromCore(EndParagraph.ParagraphProperties);
			}
			// Looked up by EndParagraph's index while EndParagraph is still in the list.
			SectionIndex sectionIndex = pieceTable.LookupSectionIndexByParagraphIndex(EndParagraph.Index);
			documentModel.OnParagraphRemoved(sectionIndex, EndParagraph.Index);
			pieceTable.Sections[sectionIndex].LastParagraphIndex += -1;
			pieceTable.Paragraphs.RemoveAt(EndParagraph.Index);
		}
		protected override void UndoCore(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			// EndParagraph goes back right after StartParagraph, with its Index set before the
			// insert.
			ParagraphIndex index = StartParagraph.Index + 1;
			EndParagraph.Index = index;
			pieceTable.Paragraphs.Insert(index, EndParagraph);
			SectionIndex sectionIndex = pieceTable.LookupSectionIndexByParagraphIndex(StartParagraph.Index);
			pieceTable.Sections[sectionIndex].LastParagraphIndex += 1;
			documentModel.OnParagraphInserted(sectionIndex, index);
			for (RangeIndex i = EndParagraph.StartRangeIndex; i <= EndParagraph.EndRangeIndex; i++)
				pieceTable.Ranges[i].Paragraph = EndParagraph;
			StartParagraph.EndRangeIndex = startEndRangeIndex;
			StartParagraph.Length = startLength;
			if (oldProperties != null)
				StartParagraph.ParagraphProperties.CopyFromCore(oldProperties);
		}
	}
	/// <summary>
	/// Ends a section after paragraph ParagraphIndex: a new section takes the paragraphs up to it.
	/// </summary>
	public class SectionInsertedHistoryItem : HistoryItem {
		/// <summary>
		/// A new section object is made on every redo; undo reads only its first paragraph index.
		/// </summary>
		Section inserted;
		public ParagraphIndex ParagraphIndex { get; set; }
		public override HistoryOperation Operation { get { return HistoryOperation.InsertSection; } }
		/// <summary>
		/// Example: a section covering paragraphs 0 to 9 with ParagraphIndex 3 becomes a new
		/// section 0 to 3 at the found index, and the old section, now one index later, covers 4 to
		/// 9.
		/// </summary>
		protected override void RedoCore(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			SectionIndex sectionIndex = pieceTable.LookupSectionIndexByParagraphIndex(ParagraphIndex);
			Section section = pieceTable.Sections[sectionIndex];
			inserted = new Section(documentModel);
			inserted.FirstParagraphIndex = section.FirstParagraphIndex;
			inserted.LastParagraphIndex = ParagraphIndex;
			section.FirstParagraphIndex = ParagraphIndex + 1;
			pieceTable.Sections.Insert(sectionIndex, inserted);
			documentModel.OnSectionInserted(sectionIndex);
		}
		protected override void UndoCore(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			// The lookup finds the new section, which contains ParagraphIndex. After it is
			// removed, the old section slides into the same index and gets back its first
			// paragraph index.
			SectionIndex sectionIndex = pieceTable.LookupSectionIndexByParagraphIndex(ParagraphIndex);
			pieceTable.Sections.RemoveAt(sectionIndex);
			pieceTable.Sections[sectionIndex].FirstParagraphIndex = inserted.FirstParagraphIndex;
			documentModel.OnSectionRemoved(sectionIndex);
		}
	}
	/// <summary>
	/// Removes DeletedSectionsCount sections from SectionIndex whose paragraphs were deleted before.
	/// </summary>
	public class SectionsDeletedHistoryItem : HistoryItem {
		readonly List<Section> deleted = new List<Section>();
		public SectionIndex SectionIndex { get; set; }
		public int DeletedSectionsCount { get; set; }
		public override HistoryOperation Operation { get { return HistoryOperation.DeleteSections; } }
		protected override void RedoCore(DocumentModel documentModel) {
			deleted.Clear();
			for (int i = 0; i < DeletedSectionsCount; i++) {
				// Always SectionIndex, because each removal shifts the next section into it;
				// notification here comes after the removal.
				deleted.Add(documentModel.PieceTable.Sections[SectionIndex]);
				documentModel.PieceTable.Sections.RemoveAt(SectionIndex);
				documentModel.OnSectionRemoved(SectionIndex);
			}
		}
		protected override void UndoCore(DocumentModel documentModel) {
			for (int i = 0; i < deleted.Count; i++) {
				documentModel.PieceTable.Sections.Insert(SectionIndex + i, deleted[i]);
				documentModel.OnSectionInserted(SectionIndex + i);
			}
		}
	}
	/// <summary>
	/// Inserts a paragraph mark: the new paragraph ends at the insert position.
	/// </summary>
	public class ParagraphInserter : ObjectInserter {
		/// <summary>
		/// Makes one ParagraphInsertedHistoryItem per insert; it never reports that it can merge,
		/// and Merge does nothing.
		/// </summary>
		public ParagraphInserter(PieceTable pieceTable) : base(pieceTable) {
		}
		public override bool CanMerge(DocumentLogPosition logPosition) {
			return false;
		}
		public override void Merge(DocumentLogPosition logPosition) {
		}
		/// <summary>
		/// The item is added to the history before it runs. Its mark points at the last index of
		/// the grow buffer and goes in at rangeIndex of the given paragraph.
		/// </summary>
		public override void PerformInsert(Paragraph paragraph, RangeIndex rangeIndex, DocumentLogPosition logPosition) {
			ParagraphInsertedHistoryItem item = new ParagraphInsertedHistoryItem();
			item.ParagraphIndex = paragraph.Index;
			item.PieceTableIndex = rangeIndex;
			item.StartIndex = PieceTable.GrowBuffer.Length - 1;
			DocumentModel.History.Add(item);
			item.Execute(DocumentModel);
		}
	}
	/// <summary>
	/// Inserts a picture as a one-character range.
	/// </summary>
	public class InlinePictureInserter : ObjectInserter {
		readonly Image image;
		public InlinePictureInserter(PieceTable pieceTable, Image image) : base(pieceTable) {
			this.image = image;
			// A picture occupies one character of text.
			TextLength = 1;
		}
		public override bool CanMerge(DocumentLogPosition logPosition) {
			return false;
		}
		public override void Merge(DocumentLogPosition logPosition) {
		}
		public override void PerformInsert(Paragraph paragraph, RangeIndex rangeIndex, DocumentLogPosition logPosition) {
			InlinePictureInsertedHistoryItem item = new InlinePictureInsertedHistoryItem(image);
			item.ParagraphIndex = paragraph.Index;
			item.PieceTableIndex = rangeIndex;
			item.StartIndex = PieceTable.GrowBuffer.Length - 1;
			DocumentModel.History.Add(item);
			item.Execute(DocumentModel);
		}
	}
	/// <summary>
	/// Inserts a one-character picture range and reports it as a text insertion. The range is built
	/// on the first redo, and the same object is reinserted after that.
	/// </summary>
	public class InlinePictureInsertedHistoryItem : PieceTableHistoryItem {
		readonly Image image;
		InlinePictureRange range;
		public InlinePictureInsertedHistoryItem(Image image) {
			this.image = image;
		}
		public int StartIndex { get; set; }
		public override HistoryOperation Operation { get { return HistoryOperation.InsertText; } }
		protected override void RedoCore(DocumentModel documentModel) {
			PieceTable pieceTable = documentModel.PieceTable;
			if (range == null) {
				range = new InlinePictureRange(pieceTable.Paragraphs[ParagraphIndex], image);
				range.StartIndex = StartIndex;
				range.Length = 1;
			}
			pieceTable.Ranges.Insert(PieceTableIndex, range);
			documentModel.OnRangeInserted(ParagraphIndex, PieceTableIndex, 1);
			pieceTable.ResetMerging();
		}
		/// <summary>
		/// Relies on the picture range still being at PieceTableIndex.
		/// </summary>
		protected override void UndoCore(DocumentModel documentModel) {
			documentModel.PieceTable.Ranges.RemoveAt(PieceTableIndex);
			documentModel.OnRangeRemoved(ParagraphIndex, PieceTableIndex, 1);
		}
	}
}
