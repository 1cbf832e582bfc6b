/*
 * Stores a rich-text document as text ranges grouped into paragraphs and sections, with text
 * characters appended to a shared grow buffer that the ranges read from. Insertions append to that
 * buffer and then either extend the last inserted range or split the range at the caret and insert
 * a new one. Deletions, splits, joins, merges and section changes are each recorded as a history
 * item that is added to the document model's history and executed. Most edits run inside a history
 * transaction, so one user action undoes as a unit. Character and paragraph formatting is applied
 * through modifier objects that walk the affected ranges or paragraphs.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	using System;
	using System.Text;
	using System.Diagnostics;
	using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
	using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles;
	using System.Collections.Generic;
	using System.Drawing;
	using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;

	#region PieceTable
	public class PieceTable {
		DocumentModel documentModel;
		#region Fields
		/// <summary>
		/// Every range in the document, in order; each paragraph owns the inclusive run
		/// StartRangeIndex..EndRangeIndex of this list.
		/// </summary>
		TextRangeCollection ranges;
		ParagraphCollection paragraphs;
		SectionCollection sections;
		TableCollection tables;
		/// <summary>
		/// Character storage the ranges read from through GetText and GetPlainText; inserts append
		/// to it.
		/// </summary>
		StringBuilder growBuffer;
		TextInserter textInserter;
		ParagraphInserter paragraphInserter;
		NumberingListCollection numberingLists;
		/// <summary>
		/// The last-inserted fields record where the previous insertion ended, so an inserter can
		/// extend that range instead of creating a new one; ResetMerging sets them back to null and
		/// -1.
		/// </summary>
		TextRange lastInsertedRange;
		DocumentLogPosition lastInsertedLogPosition = new DocumentLogPosition(-1);
		RangeIndex lastInsertedRangeIndex = new RangeIndex(-1);
		TextRangeInsertedHistoryItem lastInsertedHistoryItem;
		/// <summary>
		/// Maps a paragraph to the table cell it belongs to; filled by
		/// ConvertParagraphToInTableCore.
		/// </summary>
		Dictionary<Paragraph, TableCellNew> paragraphCells;
		#endregion
		public PieceTable(DocumentModel documentModel) {
			this.documentModel = documentModel;
			this.growBuffer = new StringBuilder();
			this.ranges = new TextRangeCollection();
			this.paragraphs = new ParagraphCollection();
			this.sections = new SectionCollection();
			this.tables = new TableCollection();
			this.paragraphCells = new Dictionary<Paragraph, TableCellNew>();
			this.textInserter = new TextInserter(this);
			this.paragraphInserter  = new ParagraphInserter(this);
			this.numberingLists = new NumberingListCollection();
		}
		#region Properties
		public TextRangeCollection Ranges { [DebuggerStepThrough] get { return this.ranges; } }
		public ParagraphCollection Paragraphs { [DebuggerStepThrough] get { return this.paragraphs; } }
		public SectionCollection Sections { [DebuggerStepThrough] get { return this.sections; } }
		public TableCollection Tables { [DebuggerStepThrough] get { return tables; } }
		public NumberingListCollection NumberingLists { [DebuggerStepThrough] get { return numberingLists; } }
		public StringBuilder GrowBuffer { [DebuggerStepThrough]get { return this.growBuffer; } }
		public DocumentModel DocumentModel { [DebuggerStepThrough]get { return documentModel; } }
		internal TextRange LastInsertedRange { [DebuggerStepThrough]get { return this.lastInsertedRange; } [DebuggerStepThrough]set { this.lastInsertedRange = value; } }
		internal RangeIndex LastInsertedRangeIndex  { [DebuggerStepThrough]get { return this.lastInsertedRangeIndex; } [DebuggerStepThrough]set { this.lastInsertedRangeIndex = value; } }
		internal TextRangeInsertedHistoryItem LastInsertedHistoryItem {
			[DebuggerStepThrough]get { return lastInsertedHistoryItem; }
			[DebuggerStepThrough]
			set { lastInsertedHistoryItem = value; }
		}
		internal DocumentLogPosition LastInsertedLogPosition {
			[DebuggerStepThrough]
			get { return lastInsertedLogPosition; }
			[DebuggerStepThrough]
			set { lastInsertedLogPosition = value; }
		}
		public DocumentLogPosition DocumentStartLogPosition { [DebuggerStepThrough] get { return DocumentLogPosition.MinValue; } }
		/// <summary>
		/// Position of the document's last character, the final paragraph's end mark; for a
		/// document holding only the first empty paragraph (position 0, length 1) this is 0+1-1 =
		/// 0. Assumes at least one paragraph exists.
		/// </summary>
		public DocumentLogPosition DocumentEndLogPosition { 
			get {
				Paragraph paragraph = Paragraphs.Last;
				return paragraph.LogPosition + paragraph.Length - 1;
			}
		}
		#endregion
		internal Dictionary<Paragraph, TableCellNew> ParagraphCells { get { return paragraphCells; } }
		internal string GetRangeText(RangeIndex rangeIndex) {
			TextRangeBase range = Ranges[rangeIndex];
			return range.GetText(this.growBuffer);
		}
		internal string GetRangePlainText(RangeIndex rangeIndex) {
			TextRangeBase range = Ranges[rangeIndex];
			return range.GetPlainText(this.growBuffer);
		}
		/// <summary>
		/// Reads only from the start position's range; the end position's range index is not
		/// consulted, only its offset.
		/// </summary>
		internal string GetTextFromSingleRange(FormatterPosition startPos, FormatterPosition endPos) {
			TextRangeBase range = Ranges[startPos.RangeIndex];
			return range.GetText(this.growBuffer, startPos.Offset, endPos.Offset);
		}
		/// <summary>
		/// The start and end offsets are inclusive. When the span covers several ranges, the first
		/// range is read to its last character, and every range contributes plain text.
		/// </summary>
		internal string GetPlainText(FormatterPosition startPos, FormatterPosition endPos) {
			// Example: start in range 4 at offset 2, end in range 6 at offset 1 gives range 4 from
			// offset 2 to its last character, all of range 5, then range 6 offsets 0..1.
			TextRangeBase range = Ranges[startPos.RangeIndex];
			if (startPos.RangeIndex == endPos.RangeIndex)
				return range.GetPlainText(this.growBuffer, startPos.Offset, endPos.Offset);
			else {
				StringBuilder str = new StringBuilder();
				str.Append(range.GetPlainText(this.growBuffer, startPos.Offset, range.Length - 1));
				RangeIndex endIndex = endPos.RangeIndex;
				for (RangeIndex i = startPos.RangeIndex + 1; i < endIndex; i++) {
					str.Append(GetRangePlainText(i));
				}
				range = Ranges[endPos.RangeIndex];
				str.Append(range.GetPlainText(this.growBuffer, 0, endPos.Offset));
				return str.ToString();
			}
		}
		/// <summary>
		/// Called from InsertTextCore when the new text's formatting differs from the last inserted
		/// range, so the next insertion has no previous range to continue.
		/// </summary>
		internal void ResetMerging() {
			this.lastInsertedLogPosition = new DocumentLogPosition(-1);
			this.lastInsertedRange = null;
			this.lastInsertedRangeIndex = new RangeIndex(-1);
		}
		#region RangeInfo
		/// <summary>
		/// The end position is inclusive: start + length - 1, so a length of 1 puts start and end
		/// on the same character.
		/// </summary>
		internal RangeInfo FindRangeInfo(DocumentLogPosition logPositionStart, int length) {
			RangeInfo result = new RangeInfo(this);
			CalculateRangeInfoStart(logPositionStart, result);
			CalculateRangeInfoEnd(logPositionStart + length - 1, result);
			return result;
		}
		/// <summary>
		/// Finds the paragraph first, then scans only that paragraph's ranges for the one holding
		/// the position.
		/// </summary>
		internal void CalculateRangeInfoStart(DocumentLogPosition logPosition, RangeInfo result) {
			result.Start.LogPosition = logPosition;
			result.Start.ParagraphIndex = documentModel.FindParagraphIndex(logPosition);
			RangeIndex rangeIndex;
			result.Start.RangeStartLogPosition = FindRangeStartLogPosition(Paragraphs[result.Start.ParagraphIndex], logPosition, out rangeIndex);
			result.Start.RangeIndex = rangeIndex;
		}
		internal void CalculateRangeInfoEnd(DocumentLogPosition logPosition, RangeInfo result) {
			result.End.LogPosition = logPosition;
			result.End.ParagraphIndex = documentModel.FindParagraphIndex(logPosition);
			RangeIndex rangeIndex;
			result.End.RangeStartLogPosition = FindRangeStartLogPosition(Paragraphs[result.End.ParagraphIndex], logPosition, out rangeIndex);
			result.End.RangeIndex = rangeIndex;
		}
		/// <summary>
		/// Walks the paragraph's ranges, adding up their lengths, until the position falls in
		/// [rangeStart, rangeStart + length). Example: paragraph at 10 with range lengths 3, 4, 1
		/// and position 14: the first range covers 10..12 and the second 13..16, so it returns 13
		/// and the second range's index.
		/// </summary>
		internal DocumentLogPosition FindRangeStartLogPosition(Paragraph paragraph, DocumentLogPosition logPosition, out RangeIndex rangeIndex) {
			RangeIndex startRangeIndex = paragraph.StartRangeIndex;
			RangeIndex endRangeIndex = paragraph.EndRangeIndex;
			DocumentLogPosition rangeStart = paragraph.LogPosition;
			for (RangeIndex i = startRangeIndex; i <= endRangeIndex; i++) {
				TextRangeBase range = ranges[i];
				DocumentLogPosition logNextPosition = rangeStart + range.Length;
				if ((logPosition >= rangeStart) && (logPosition < logNextPosition)) {
					rangeIndex = i;
					return rangeStart;
				}
				rangeStart = logNextPosition;
			}
			// Reached only if the position lies outside every range of the paragraph; the
			// assignments below only satisfy the out parameter and return value.
			Exceptions.ThrowArgumentException("logPosition", logPosition);
			rangeIndex = new RangeIndex(-1);
			return new DocumentLogPosition(-1);
		}
		#endregion
		/// <summary>
		/// The first section covers only paragraph 0; intended to follow InsertFirstParagraph on an
		/// empty document.
		/// </summary>
		internal void InsertFirstSection() {
			Section first = new Section(this.documentModel);
			first.FirstParagraphIndex = new ParagraphIndex(0);
			first.LastParagraphIndex = new ParagraphIndex(0);
			Sections.Add(first);
		}
		/// <summary>
		/// The paragraph index is captured before InsertParagraphCore, because that call advances
		/// pos.ParagraphIndex by one.
		/// </summary>
		internal void InsertSectionCore(InputPosition pos) {
			using (new HistoryTransaction(documentModel.History)) {
				ParagraphIndex paragraphIndex = pos.ParagraphIndex;
				InsertParagraphCore(pos);
				PerformInsertSectionCore(paragraphIndex);
			}
		}
		internal void InsertSectionCore(ParagraphIndex paragraphIndex, DocumentLogPosition logPosition) {
			using (new HistoryTransaction(documentModel.History)) {
				InsertParagraphCore(paragraphIndex, logPosition);
				PerformInsertSectionCore(paragraphIndex);
			}
		}
		/// <summary>
		/// The history item is added to history before executing, so undo can reverse it.
		/// </summary>
		internal void PerformInsertSectionCore(ParagraphIndex paragraphIndex) {
			SectionInsertedHistoryItem item = new SectionInsertedHistoryItem();
			item.ParagraphIndex = paragraphIndex;
			documentModel.History.Add(item);
			item.Execute(documentModel);
		}
		/// <summary>
		/// Builds the minimal document: a fresh grow buffer holding one paragraph mark, and
		/// paragraph 0 at position 0 with length 1 whose only range, index 0, is its
		/// ParagraphRange. Assumes the paragraph and range collections are empty, since indices are
		/// set to 0 directly.
		/// </summary>
		internal void InsertFirstParagraph() {
			this.growBuffer = new StringBuilder();
			this.growBuffer.Append('\r');
			Paragraph paragraph = new Paragraph(this.documentModel);
			paragraph.EndRangeIndex = new RangeIndex(0);
			paragraph.StartRangeIndex = new RangeIndex(0);
			paragraph.Length = 1;
			paragraph.LogPosition = new DocumentLogPosition(0);
			paragraph.Index = new ParagraphIndex(0);
			Paragraphs.Add(paragraph);
			Ranges.Add(new ParagraphRange(paragraph));
		}
		/// <summary>
		/// The paragraph index recorded is that of the first deleted range.
		/// </summary>
		internal void DeleteRanges(RangeIndex startRangeIndex, int count) {
			TextRangesDeletedHistoryItem item = new TextRangesDeletedHistoryItem();
			item.ParagraphIndex = this.Ranges[startRangeIndex].Paragraph.Index;
			item.PieceTableIndex = startRangeIndex;
			item.DeletedRangeCount = count;
			this.DocumentModel.History.Add(item);
			item.Execute(this.DocumentModel);
		}
		/// <summary>
		/// Deletes every range of the paragraph, its end mark included: count = EndRangeIndex -
		/// StartRangeIndex + 1. Works on the piece table of the model passed in.
		/// </summary>
		protected internal virtual void DeleteAllParagraphRanges(DocumentModel documentModel, ParagraphIndex paragraphIndex) {
			ParagraphCollection paragraphs = documentModel.PieceTable.Paragraphs;
			AllParagraphRangesDeletedHistoryItem item = new AllParagraphRangesDeletedHistoryItem();
			item.ParagraphIndex = paragraphIndex;
			item.PieceTableIndex = paragraphs[paragraphIndex].StartRangeIndex;
			item.DeletedRangeCount = paragraphs[paragraphIndex].EndRangeIndex - paragraphs[paragraphIndex].StartRangeIndex + 1;
			documentModel.History.Add(item);
			item.Execute(documentModel);
		}
		internal void DeleteParagraphs(ParagraphIndex startParagraphIndex, int count) {
			using (new HistoryTransaction(documentModel.History)) {
				// Walks backwards so that removing a later paragraph's ranges does not shift the
				// range indices of paragraphs still to be processed.
				for (ParagraphIndex i = startParagraphIndex + count - 1; i >= startParagraphIndex; i--) {
					DeleteAllParagraphRanges(this.DocumentModel, i);
				}
				ParagraphsDeletedHistoryItem item = new ParagraphsDeletedHistoryItem();
				// The section is looked up by the first deleted paragraph before the paragraphs
				// are removed.
				item.SectionIndex = LookupSectionIndexByParagraphIndex(startParagraphIndex);
				item.ParagraphIndex = startParagraphIndex;
				item.DeletedParagraphsCount = count;
				item.Execute(this.DocumentModel);
				this.DocumentModel.History.Add(item);
			}
		}
		internal void DeleteSections(SectionIndex startSectionIndex, int count) {
			using (new HistoryTransaction(documentModel.History)) {
				SectionsDeletedHistoryItem sectionHistoryItem = new SectionsDeletedHistoryItem();
				// Sections are emptied from last to first, so the paragraph indices read from
				// earlier sections are still valid when their turn comes.
				for (SectionIndex i = startSectionIndex + count - 1; i >= startSectionIndex; i--) {
					ParagraphIndex paragraphNumber = Sections[i].FirstParagraphIndex;
					int paragraphCount = Sections[i].LastParagraphIndex - paragraphNumber + 1;
					DeleteParagraphs(paragraphNumber, paragraphCount);
				}
				sectionHistoryItem.SectionIndex = startSectionIndex;
				sectionHistoryItem.DeletedSectionsCount = count;
				sectionHistoryItem.Execute(this.DocumentModel);
				this.DocumentModel.History.Add(sectionHistoryItem);
			}
		}
		/// <summary>
		/// Handles deletions that cross a paragraph boundary or cover whole paragraphs. If the
		/// start is in the last paragraph it returns without deleting. Example: start in the middle
		/// of paragraph 2, end in the middle of paragraph 4: the count starts at 2; the leading
		/// ranges of paragraph 4 are deleted and the count drops to 1 because paragraph 4 survives;
		/// paragraph 3 is deleted; then the tail of paragraph 2 is removed and merged with the
		/// surviving paragraph.
		/// </summary>
		void DeleteContentCrossParagraph(RangeInfo info) {
			Paragraph paragraph = paragraphs[info.Start.ParagraphIndex];
			if (paragraph.Index >= new ParagraphIndex(Paragraphs.Count - 1))
				return;
			Paragraph lastParagraph = paragraphs[info.End.ParagraphIndex];
			RangeIndex lastRangeIndex = info.End.RangeIndex;
			int deletedParagraphsCount = lastParagraph.Index - paragraph.Index;
			// When the end stops before the end paragraph's mark, only its leading ranges go; they
			// come after the start, so the start indices stay valid.
			if (lastRangeIndex != lastParagraph.EndRangeIndex) {
				int deleteRangeCount = lastRangeIndex - lastParagraph.StartRangeIndex + 1;
				DeleteRanges(lastParagraph.StartRangeIndex, deleteRangeCount);
				deletedParagraphsCount--;
			}
			// Starting at the paragraph's first range means the whole start paragraph goes,
			// together with the following ones counted.
			if (info.Start.RangeIndex == paragraph.StartRangeIndex) {
				DeleteParagraphs(paragraph.Index, deletedParagraphsCount + 1);
				return;
			}
			// Later paragraphs are removed before the start paragraph is touched, so info.Start
			// still points at the right range.
			DeleteParagraphs(paragraph.Index + 1, deletedParagraphsCount);
			RangeInfo ri = new RangeInfo(this);
			ri.Start.CopyFrom(info.Start);
			// The rebuilt end is the start paragraph's end, so the tail from the start through the
			// paragraph mark is deleted, merged according to MergeParagraphsContent.
			DocumentPosition2.SetParagraphEnd(ri.End, this, paragraph.Index);
			DeleteContentSameParagraph(ri, documentModel.EditingOptions.MergeParagraphsContent);
		}
		/// <summary>
		/// True when the deletion covers only the paragraph's end mark.
		/// </summary>
		bool ShouldDeleteParagraphRangeOnly(RangeInfo info) {
			DocumentPosition2 start = info.Start;
			DocumentPosition2 end = info.End;
			Paragraph paragraph = paragraphs[start.ParagraphIndex];
			return (start.RangeIndex == paragraph.EndRangeIndex) && (end.RangeIndex == paragraph.EndRangeIndex);
		}
		void DeleteParagraphRangeOnly(DocumentPosition2 pos) {
			// The document's final range, the last paragraph mark, is never removed.
			if (Ranges.Last == Ranges[pos.RangeIndex])
				return;
			// Removing the mark joins this paragraph with the next one, which keeps the first
			// paragraph's style.
			DeleteRanges(pos.RangeIndex, 1);
			Paragraph firstParagraph = Paragraphs[pos.ParagraphIndex];
			Paragraph secondParagraph = Paragraphs[firstParagraph.Index + 1];
			MergeParagraphs(firstParagraph, secondParagraph, true);
		}
		void DeleteContentSameParagraph(RangeInfo info, bool allowMergeWithNextParagraph) {
			if (ShouldDeleteParagraphRangeOnly(info)) {
				DeleteParagraphRangeOnly(info.Start);
				return;
			}
			DeleteRangesInsideParagraph(info, allowMergeWithNextParagraph);
		}
		/// <summary>
		/// Same paragraph, but not the whole paragraph from first range to mark; a whole-paragraph
		/// deletion goes down the cross-paragraph path instead.
		/// </summary>
		bool ShouldDeleteRangesInSameParagraph(RangeInfo info) {
			DocumentPosition2 start = info.Start;
			DocumentPosition2 end = info.End;
			return (start.ParagraphIndex == end.ParagraphIndex) && ((start.RangeIndex != paragraphs[start.ParagraphIndex].StartRangeIndex) || (end.RangeIndex != paragraphs[start.ParagraphIndex].EndRangeIndex));
		}
		internal void DeleteContent(DocumentLogPosition startLogPosition, int length) {
			using (new HistoryTransaction(documentModel.History)) {
				// Ranges are split at both ends first, so the deletion works on whole ranges only.
				RangeInfo info = ObtainAffectedRangeInfo(startLogPosition, length);
				if (ShouldDeleteRangesInSameParagraph(info))
					DeleteContentSameParagraph(info, true);
				else
					DeleteContentCrossParagraph(info);
			}
		}
		/// <summary>
		/// If the end stops before the paragraph mark, only the ranges start..end go. If it reaches
		/// the mark and merging is disallowed, the mark is kept (count one smaller). Otherwise the
		/// mark is deleted too and the paragraph is merged with the next one, styled according to
		/// MergeUseFirstParagraphStyle.
		/// </summary>
		void DeleteRangesInsideParagraph(RangeInfo info, bool allowMergeWithNextParagraph) {
			Paragraph startParagraph = this.Paragraphs[info.Start.ParagraphIndex];
			RangeIndex startRangeIndex = info.Start.RangeIndex;
			RangeIndex endRangeIndex = info.End.RangeIndex;
			bool equalEndRangeIndex = endRangeIndex == startParagraph.EndRangeIndex;
			if (!equalEndRangeIndex) {
				DeleteRanges(startRangeIndex, endRangeIndex - startRangeIndex + 1);
			}
			else {
				if (!allowMergeWithNextParagraph) {
					DeleteRanges(startRangeIndex, endRangeIndex - startRangeIndex);
					return;
				}
				DeleteRanges(startRangeIndex, endRangeIndex - startRangeIndex + 1);
				ParagraphIndex secondParagraphIndex = startParagraph.Index + 1;
				MergeParagraphs(startParagraph, paragraphs[secondParagraphIndex], documentModel.EditingOptions.MergeUseFirstParagraphStyle);
			}
		}
		/// <summary>
		/// With equalStartRangeIndex the whole paragraph is deleted. Otherwise ranges from
		/// startRangeIndex are deleted, keeping the paragraph mark when equalEndRangeIndex or
		/// MergeParagraphsContent is set and including it otherwise.
		/// </summary>
		internal void DeleteStartParagraphRange(RangeIndex startRangeIndex, Paragraph startParagraph, bool equalEndRangeIndex, bool equalStartRangeIndex) {
			if (equalStartRangeIndex) {
				DeleteParagraphs(startParagraph.Index, 1);
				return;
			}
			int count;
			if (equalEndRangeIndex || this.documentModel.EditingOptions.MergeParagraphsContent) {
				count = startParagraph.EndRangeIndex - startRangeIndex;
				DeleteRanges(startRangeIndex, count);
			}
			else {
				count = startParagraph.EndRangeIndex + 1 - startRangeIndex;
				DeleteRanges(startRangeIndex, count);
			}
		}
		internal void MergeParagraphs(Paragraph firstParagraph, Paragraph secondParagraph, bool useFirstParagraphStyle) {
			MergeParagraphsHistoryItem mergeParagraphsHistoryItem = new MergeParagraphsHistoryItem();
			mergeParagraphsHistoryItem.StartParagraph = firstParagraph;
			mergeParagraphsHistoryItem.EndParagraph = secondParagraph;
			mergeParagraphsHistoryItem.UseFirstParagraphStyle = useFirstParagraphStyle;
			this.DocumentModel.History.Add(mergeParagraphsHistoryItem);
			mergeParagraphsHistoryItem.Execute(this.DocumentModel);
		}
		/// <summary>
		/// Returns the index of the range that now holds the inserted content. If the inserter can
		/// continue the last insertion, it merges and the model is notified with the inserted
		/// length. Otherwise the target range is found, split if the position falls inside it, and
		/// the content goes in at the range after the split. Example: a range starting at 13 with
		/// position 14 is split at offset 1, and the insert goes at rangeIndex + 1.
		/// </summary>
		RangeIndex InsertObjectCore(ObjectInserter inserter, ParagraphIndex paragraphIndex, DocumentLogPosition logPosition) {
			if (inserter.CanMerge(logPosition)) {
				inserter.Merge(logPosition);
				this.DocumentModel.OnRangeMerged(paragraphIndex, this.LastInsertedRangeIndex, inserter.TextLength);
				return this.LastInsertedRangeIndex;
			}
			Paragraph paragraph = Paragraphs[paragraphIndex];
			RangeIndex rangeIndex;
			DocumentLogPosition logRangeStartPosition = FindRangeStartLogPosition(paragraph, logPosition, out rangeIndex);
			RangeIndex nextRangeIndex;
			if (logPosition == logRangeStartPosition)
				nextRangeIndex = rangeIndex;
			else {
				SplitTextRange(paragraph.Index, rangeIndex, logPosition - logRangeStartPosition);
				nextRangeIndex = rangeIndex + 1;
			}
			inserter.PerformInsert(paragraph, nextRangeIndex, logPosition);
			return nextRangeIndex;
		}
		/// <summary>
		/// After inserting the mark, a paragraph whose length is at most one gets a new character
		/// style built from the input position's formatting, appended to the model's styles and
		/// referenced by index. The position then moves past the mark and into the next paragraph.
		/// </summary>
		internal void InsertParagraphCore(InputPosition pos) {
			RangeIndex ri = InsertParagraphCore(pos.ParagraphIndex, pos.LogPosition);
			// Casts through object because the collection's element type is TextRangeBase.
			ParagraphRange range = (ParagraphRange)(object)Ranges[ri];
			Paragraph paragraph = range.Paragraph;
			if (paragraph.Length <= 1) {
				CharacterStyle newStyle = new CharacterStyle(documentModel);
				CharacterProperties cp = newStyle.CharacterProperties;
				cp.FontBold = pos.CharacterFormattingInfo.FontBold;
				cp.FontItalic = pos.CharacterFormattingInfo.FontItalic;
				cp.AllCaps = pos.CharacterFormattingInfo.AllCaps;
				cp.UnderlineWordsOnly = pos.CharacterFormattingInfo.UnderlineWordsOnly;
				cp.StrikeoutWordsOnly = pos.CharacterFormattingInfo.StrikeoutWordsOnly;
				cp.FontName = pos.CharacterFormattingInfo.FontName;
				cp.FontSize = pos.CharacterFormattingInfo.FontSize;
				cp.FontUnderlineType = pos.CharacterFormattingInfo.FontUnderlineType;
				cp.FontStrikeoutType = pos.CharacterFormattingInfo.FontStrikeoutType;
				cp.ForeColor = pos.CharacterFormattingInfo.ForeColor;
				cp.BackColor = pos.CharacterFormattingInfo.BackColor;
				cp.UnderlineColor = pos.CharacterFormattingInfo.UnderlineColor;
				cp.StrikeoutColor = pos.CharacterFormattingInfo.StrikeoutColor;
				cp.Script = pos.CharacterFormattingInfo.Script;
				CharacterStyleCollection styles = this.DocumentModel.CharacterStyles;
				styles.Add(newStyle);
				range.CharacterStyleIndex = styles.Count - 1;
			}
			pos.LogPosition = (DocumentLogPosition)pos.LogPosition + 1;
			pos.ParagraphIndex = (ParagraphIndex)pos.ParagraphIndex + 1;
		}
		internal RangeIndex InsertParagraphCore(ParagraphIndex paragraphIndex, DocumentLogPosition logPosition) {
			// The mark character is appended to the grow buffer before the inserter runs, so the
			// new range can refer to it.
			this.growBuffer.Append('\r');
			return InsertObjectCore(this.paragraphInserter, paragraphIndex, logPosition);
		}
		internal void InsertInlineImageCore(ParagraphIndex paragraphIndex, DocumentLogPosition logPosition, Image image) {
			// U+FFFC, the object replacement character, takes up one text position for the
			// picture.
			this.growBuffer.Append('\uFFFC');
			InlinePictureInserter inserter = new InlinePictureInserter(this, image);
			InsertObjectCore(inserter, paragraphIndex, logPosition);
		}
		internal void InsertTableCore(ParagraphIndex paragraphIndex, DocumentLogPosition logPosition, Table_ table) {
		}
		public RangeIndex InsertTextCore(ParagraphIndex paragraphIndex, DocumentLogPosition logPosition, string text) {
			this.growBuffer.Append(text);
			// The inserter reads the length to know how many of the newly appended buffer
			// characters belong to this insertion.
			textInserter.TextLength = text.Length;
			return InsertObjectCore(textInserter, paragraphIndex, logPosition);
		}
		public RangeIndex InsertTextCore(ParagraphIndex paragraphIndex, DocumentLogPosition logPosition, char text) {
			this.growBuffer.Append(text);
			textInserter.TextLength = 1;
			return InsertObjectCore(textInserter, paragraphIndex, logPosition);
		}
		public void InsertTextCore(InputPosition pos, string text) {
			// A merge would extend the previous range with its formatting, so when the formatting
			// differs the merge state is cleared and a new range is created.
			if(this.textInserter.CanMerge(pos.LogPosition)) {
				if(!LastInsertedRange.MatchFormatting(pos.CharacterFormattingInfo))
					ResetMerging();
			}
			InsertTextCore(pos.ParagraphIndex, pos.LogPosition, text);
			LastInsertedRange.ApplyFormatting(pos.CharacterFormattingInfo);
			// Advances the caller's position so repeated calls append in sequence.
			pos.LogPosition = pos.LogPosition + text.Length;
		}
		internal void AppendText(InputPosition pos, char ch) {
			InsertTextCore(pos, new string(ch, 1));
		}
		internal void AppendImage(InputPosition pos, Image image) { 
			InsertInlineImageCore(pos.ParagraphIndex, pos.LogPosition, image);
			// The image takes up exactly one position, its placeholder character.
			pos.LogPosition = (DocumentLogPosition)pos.LogPosition + 1;
		}
		/// <summary>
		/// Changes the edited paragraph's length and end range index, then shifts every later
		/// paragraph. Example: 5 characters inserted as one new range into paragraph 3: Length += 5
		/// and EndRangeIndex += 1; paragraphs 4 onward move 5 positions and 1 range index.
		/// </summary>
		internal void RecalcParagraphsPositions(ParagraphIndex from, int deltaLength, int deltaRangeIndex) {
			Paragraphs[from].Length += deltaLength;
			Paragraphs[from].EndRangeIndex += deltaRangeIndex;
			RecalcParagraphsPositionsCore(from + 1, deltaLength, deltaRangeIndex);
		}
		internal void RecalcParagraphsPositionsCore(ParagraphIndex from, int deltaLength, int deltaRangeIndex) {
			int count = Paragraphs.Count;
			// Runs from 'from' up to the last paragraph; does nothing when 'from' is already at or
			// past the count.
			for (ParagraphIndex i = new ParagraphIndex(count); from < i; from++) {
				Paragraph paragraph = Paragraphs[from];
				paragraph.LogPosition += deltaLength;
				paragraph.ShiftRangeIndex(deltaRangeIndex);
			}
		}
		internal void RecalcParagraphsIndices(ParagraphIndex from, int deltaIndex) {
			int count = Paragraphs.Count;
			for (ParagraphIndex i = new ParagraphIndex(count); from < i; from++)
				Paragraphs[from].Index += deltaIndex;
		}
		/// <summary>
		/// Binary search over sections by paragraph index; relies on sections being ordered and
		/// covering contiguous paragraph runs.
		/// </summary>
		internal SectionIndex LookupSectionIndexByParagraphIndex(ParagraphIndex paragraphIndex) {
			SectionParagraphIndexComparable comparable = new SectionParagraphIndexComparable(paragraphIndex);
			return Algorithms.BinarySearch<Section, SectionIndex>(Sections, comparable);
		}
		/// <summary>
		/// The changed section grows or shrinks at its end only; later sections shift both bounds.
		/// </summary>
		internal void RecalcSectionIndices(SectionIndex from, int deltaIndex) {
			Sections[from].LastParagraphIndex += deltaIndex;
			RecalcSectionIndicesCore(from + 1, deltaIndex);
		}
		internal void RecalcSectionIndicesCore(SectionIndex from, int deltaIndex) {
			int count = Sections.Count;
			for (SectionIndex i = new SectionIndex(count); from < i; from++) {
				Section section = Sections[from];
				section.FirstParagraphIndex += deltaIndex;
				section.LastParagraphIndex += deltaIndex;
			}
		}
		internal void ApplyCharacterStyleCore(DocumentLogPosition logPositionStart, int length, RangePropertyModifierBase modifier) {
			using (new HistoryTransaction(documentModel.History)) {
				RangeInfo rinfo = ObtainAffectedRangeInfo(logPositionStart, length);
				// Skips the change when the range info has no valid start or the end comes before
				// the start.
				if (rinfo.Start.RangeIndex >= new RangeIndex(0) && rinfo.End.RangeIndex >= rinfo.Start.RangeIndex) {
					ChangeCharacterStyle(rinfo, modifier);
					// Joining after the change combines neighbouring ranges that can now be
					// joined.
					TryToJoinRanges(rinfo);
				}
			}
		}
		internal void ApplyParagraphStyleCore(DocumentLogPosition logPositionStart, int length, RangePropertyModifierBase modifier) {
			using (new HistoryTransaction(documentModel.History)) {
				RangeInfo rinfo = FindRangeInfo(logPositionStart, length);
				for (ParagraphIndex i = rinfo.Start.ParagraphIndex; i <= rinfo.End.ParagraphIndex; i++) {
					ChangeParagraphStyle(this.Paragraphs[i], modifier);
				}
			}
		}
		void ChangeParagraphStyle(Paragraph paragraph, RangePropertyModifierBase modifier) {
			for (RangeIndex i = paragraph.StartRangeIndex; i <= paragraph.EndRangeIndex; i++) {
				modifier.ModifyTextRange(Ranges[i], i);
			}
		}
		internal RangeInfo ObtainAffectedRangeInfo(DocumentLogPosition logPositionStart, int length) {
			RangeInfo rinfo = FindRangeInfo(logPositionStart, length);
			if (rinfo.End.RangeEndLogPosition != rinfo.End.LogPosition)
				SplitTextRange(rinfo.End.ParagraphIndex, rinfo.End.RangeIndex, rinfo.End.RangeOffset + 1);
			if (rinfo.Start.RangeStartLogPosition != logPositionStart) {
				SplitTextRange(rinfo.Start.ParagraphIndex, rinfo.Start.RangeIndex, rinfo.Start.RangeOffset);
				rinfo.Start.RangeIndex++;
				rinfo.End.RangeIndex++;
			}
			return rinfo;
		}
		/// <summary>
		/// Returns the value shared by every range from start to end, or null if any differs.
		/// Ranges are not split, so ranges touched only partly count in full.
		/// </summary>
		internal T? ObtainRangesPropertyValue<T>(DocumentLogPosition logPositionStart, int length, RangePropertyModifier<T> modifier) where T : struct {
			RangeInfo rinfo = FindRangeInfo(logPositionStart, length);
			T value = modifier.GetRangePropertyValue(Ranges[rinfo.Start.RangeIndex]);
			for (RangeIndex i = rinfo.Start.RangeIndex + 1; i <= rinfo.End.RangeIndex; i++) {
				if (!modifier.GetRangePropertyValue(Ranges[i]).Equals(value))
					return null;
			}
			return value;
		}
		/// <summary>
		/// Returns the value shared by every paragraph the span touches, or null if any differs.
		/// </summary>
		internal T? ObtainParagraphsPropertyValue<T>(DocumentLogPosition logPositionStart, int length, ParagraphPropertyModifier<T> modifier) where T : struct {
			RangeInfo rinfo = FindRangeInfo(logPositionStart, length);
			T value = modifier.GetParagraphPropertyValue(Paragraphs[rinfo.Start.ParagraphIndex]);
			for (ParagraphIndex i = rinfo.Start.ParagraphIndex + 1; i <= rinfo.End.ParagraphIndex; i++) {
				if (!modifier.GetParagraphPropertyValue(Paragraphs[i]).Equals(value))
					return null;
			}
			return value;
		}
		internal void TryToJoinRanges(RangeInfo rinfo) {
			for (ParagraphIndex i = rinfo.Start.ParagraphIndex; i <= rinfo.End.ParagraphIndex; i++)
				TryToJoinRanges(this.Paragraphs[i], rinfo);
		}
		void TryToJoinRanges(Paragraph paragraph, RangeInfo rinfo) {
			// The end is capped at EndRangeIndex - 1, so the paragraph mark is never joined.
			// Walking backwards means joining i-1 with i does not move the indices still to be
			// visited.
			RangeIndex end = RangeIndex.Min(rinfo.End.RangeIndex, paragraph.EndRangeIndex - 1);
			RangeIndex start = RangeIndex.Max(rinfo.Start.RangeIndex, paragraph.StartRangeIndex);
			for (RangeIndex i = end; i > start; i--) {
				if (Ranges[i - 1].CanJoinWith(Ranges[i])) {
					JoinTextRanges(paragraph.Index, i - 1);
				}
			}
		}
		void ChangeCharacterStyle(RangeInfo rinfo, RangePropertyModifierBase modifier) {
			for (ParagraphIndex i = rinfo.Start.ParagraphIndex; i <= rinfo.End.ParagraphIndex; i++)
				ChangeCharacterStyle(rinfo, Paragraphs[i], modifier);
		}
		void ChangeCharacterStyle(RangeInfo rinfo, Paragraph paragraph, RangePropertyModifierBase modifier) {
			// Capping at EndRangeIndex - 1 leaves the paragraph mark's formatting unchanged.
			RangeIndex end = RangeIndex.Min(rinfo.End.RangeIndex, paragraph.EndRangeIndex - 1);
			RangeIndex start = RangeIndex.Max(rinfo.Start.RangeIndex, paragraph.StartRangeIndex);
			for (RangeIndex i = start; i <= end; i++) {
				modifier.ModifyTextRange(Ranges[i], i);
			}
		}
		void ResetCharacterStyle(TextRangeBase range, RangeIndex rangeIndex) {
			RangeCharacterStyleModifier resetModifier = new RangeCharacterStyleModifier(-1);
			resetModifier.ModifyTextRange(range, rangeIndex);
		}
		/// <summary>
		/// A nested transaction in try/finally, so the transaction always ends even if Execute
		/// throws.
		/// </summary>
		internal void JoinTextRanges(ParagraphIndex paragraphIndex, RangeIndex firstRangeIndex) {
			documentModel.History.BeginTransaction();
			try {
				TextRangesJoinedHistoryItem item = new TextRangesJoinedHistoryItem();
				item.PieceTableIndex = firstRangeIndex;
				item.ParagraphIndex = paragraphIndex;
				documentModel.History.Add(item);
				item.Execute(documentModel);
			}
			finally {
				documentModel.History.EndTransaction();
			}
		}
		/// <summary>
		/// Example: a range of length 10 split at offset 3 becomes ranges of 3 and 7 characters,
		/// the second at rangeIndex + 1; callers depend on this index shift.
		/// </summary>
		internal void SplitTextRange(ParagraphIndex paragraphIndex, RangeIndex rangeIndex, int offset) {
			documentModel.History.BeginTransaction();
			try {
				TextRangeSplittedHistoryItem item = new TextRangeSplittedHistoryItem();
				item.PieceTableIndex = rangeIndex;
				item.SplitOffset = offset;
				item.ParagraphIndex = paragraphIndex;
				documentModel.History.Add(item);
				item.Execute(documentModel);
			}
			finally {
				this.DocumentModel.History.EndTransaction();
			}
		}
		public void SetFont(DocumentLogPosition logPositionStart, int length, Font font) {
			RangeFontModifier modifier = new RangeFontModifier(font);
			ApplyCharacterFormatting(logPositionStart, length, modifier);
		}
		public void SetForeColor(DocumentLogPosition logPositionStart, int length, Color foreColor) { 
			RangeForeColorModifier modifier = new RangeForeColorModifier(foreColor);
			ApplyCharacterFormatting(logPositionStart, length, modifier);
		}
		public void SetBackColor(DocumentLogPosition logPositionStart, int length, Color backColor) {
			RangeBackColorModifier modifier = new RangeBackColorModifier(backColor);
			ApplyCharacterFormatting(logPositionStart, length, modifier);
		}
		/// <summary>
		/// Rejects a negative start or a zero or negative length before any range is split.
		/// </summary>
		internal void ApplyCharacterFormatting(DocumentLogPosition logPositionStart, int length, RangePropertyModifierBase modifier) {
			if (logPositionStart < DocumentLogPosition.MinValue)
				Exceptions.ThrowArgumentException("logPositionStart", logPositionStart);
			if (length <= 0)
				Exceptions.ThrowArgumentException("length", length);
			ApplyCharacterStyleCore(logPositionStart, length, modifier);
		}
		internal void ApplyParagraphFormatting(DocumentLogPosition logPositionStart, int length, ParagraphPropertyModifierBase modifier) {
			if (logPositionStart < DocumentLogPosition.MinValue)
				Exceptions.ThrowArgumentException("logPositionStart", logPositionStart);
			if (length <= 0)
				Exceptions.ThrowArgumentException("length", length);
			ApplyParagraphFormattingCore(logPositionStart, length, modifier);
		}
		protected internal void ApplyParagraphFormattingCore(DocumentLogPosition logPositionStart, int length, ParagraphPropertyModifierBase modifier) {
			using (new HistoryTransaction(documentModel.History)) {
				RangeInfo rinfo = FindRangeInfo(logPositionStart, length);
				for (ParagraphIndex i = rinfo.Start.ParagraphIndex; i <= rinfo.End.ParagraphIndex; i++) {
					modifier.ModifyParagraph(paragraphs[i], i);
				}
			}
		}
		public void ApplyCharacterStyle(DocumentLogPosition logPositionStart, int length, int styleIndex) {
			if (logPositionStart < DocumentLogPosition.MinValue)
				Exceptions.ThrowArgumentException("logPositionStart", logPositionStart);
			if (length <= 0)
				Exceptions.ThrowArgumentException("length", length);
			RangeCharacterStyleModifier modifier = new RangeCharacterStyleModifier(styleIndex);
			ApplyCharacterStyleCore(logPositionStart, length, modifier);
		}
		/// <summary>
		/// Decides from the span whether the style goes on whole paragraphs or just on character
		/// ranges.
		/// </summary>
		public void ApplyParagraphStyle(DocumentLogPosition logPositionStart, int length, int styleIndex) {
			if (logPositionStart < DocumentLogPosition.MinValue)
				Exceptions.ThrowArgumentException("logPositionStart", logPositionStart);
			if (length <= 0)
				Exceptions.ThrowArgumentException("length", length);
			RangeCharacterStyleModifier modifier = new RangeCharacterStyleModifier(styleIndex);
			if (ShouldApplyStyleToParagraphs(logPositionStart, length))
				ApplyParagraphStyleCore(logPositionStart, length, modifier);
			else
				ApplyCharacterStyleCore(logPositionStart, length, modifier);
		}
		/// <summary>
		/// True when the span crosses paragraphs, or starts exactly at a paragraph start and ends
		/// on the paragraph mark or on the last character before it. Example: a paragraph with text
		/// ranges 5..9 and 10..12 and its mark at 13: the span 5..12 counts as the paragraph, but
		/// 6..12 does not.
		/// </summary>
		internal bool ShouldApplyStyleToParagraphs(DocumentLogPosition logPositionStart, int length) {
			RangeInfo info = FindRangeInfo(logPositionStart, length);
			TextRangeBase startRange = Ranges[info.Start.RangeIndex];
			TextRangeBase endRange = Ranges[info.End.RangeIndex];
			if (!object.ReferenceEquals(startRange.Paragraph, endRange.Paragraph))
				return true;
			// A range begins a paragraph if it is the document's first range or follows a
			// paragraph mark range.
			bool isStartRangeParaStart = info.Start.RangeIndex == new RangeIndex(0) || (Ranges[info.Start.RangeIndex - 1] is ParagraphRange);
			if (isStartRangeParaStart && (info.Start.RangeStartLogPosition == logPositionStart)) {
				if (endRange is ParagraphRange)
					return true;
				bool isEndRangeParaEnd = (info.End.RangeEndLogPosition == info.End.LogPosition) && (Ranges[info.End.RangeIndex + 1] is ParagraphRange);
				if (isEndRangeParaEnd)
					return true;
			}
			return false;
		}
		/// <summary>
		/// Start and end are inclusive; an earlier cell mapping for a paragraph is overwritten.
		/// </summary>
		internal void ConvertParagraphToInTableCore(TableCellNew cell, ParagraphIndex startParagraphIndex, ParagraphIndex endParagraphIndex) { 
			for (ParagraphIndex pi = startParagraphIndex; pi <= endParagraphIndex; pi++) {
				Paragraph paragraph = Paragraphs[pi];
				paragraphCells[paragraph] = cell;
			}
		}
	}
	#endregion
}
