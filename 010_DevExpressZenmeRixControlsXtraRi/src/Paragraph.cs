/*
 * Holds the paragraphs and sections of the piece table and the lookups over them. A paragraph
 * keeps its own paragraph and character properties; each formatting getter reads the paragraph's
 * own value only when its options mask marks that value as used, and otherwise reads the
 * document's default, while the setters write only the paragraph's own properties. Which table
 * cell a paragraph belongs to is kept in the piece table's ParagraphCells map keyed by the
 * paragraph, not in the paragraph. The two comparable classes test one paragraph or section
 * against a log position or paragraph index, giving the sign a search over the ordered lists
 * needs. Tab stops are handed out as a copy sorted by position.
 */
using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// The paragraph formatting of an owner (a paragraph, a style, the document defaults).
	/// </summary>
	public interface IParagraphPropertiesContainer {
		DocumentModel DocumentModel { get; }
		void OnParagraphPropertiesChanged();
		IndexChangedHistoryItemCore CreateParagraphPropertiesChangedHistoryItem();
	}
	/// <summary>
	/// A paragraph of the piece table: the ranges from StartRangeIndex to EndRangeIndex (the last
	/// one its paragraph mark), LogPosition of its first character and Length in characters,
	/// mark included. A value it does not set itself comes from the document's defaults.
	/// </summary>
	public class Paragraph : IParagraphPropertiesContainer, ICharacterPropertiesContainer {
		/// <summary>
		/// A fixed 150, not read from the paragraph's properties or from the document.
		/// </summary>
		public int DefaultTabSize { get { return 150; } }
		readonly DocumentModel documentModel;
		readonly ParagraphProperties paragraphProperties;
		readonly CharacterProperties characterProperties;
		/// <summary>
		/// Nothing here adds to this list except CopyPropertiesFrom, which appends another
		/// paragraph's tabs.
		/// </summary>
		readonly List<TabInfo> tabs = new List<TabInfo>();
		public Paragraph(DocumentModel documentModel) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			// Both properties objects get this paragraph as their container, which is the role of
			// the interface members at the end of the class.
			this.paragraphProperties = new ParagraphProperties(this);
			this.characterProperties = new CharacterProperties(this);
		}
		public DocumentModel DocumentModel { get { return documentModel; } }
		public PieceTable PieceTable { get { return documentModel.PieceTable; } }
		public ParagraphIndex Index { get; set; }
		public RangeIndex StartRangeIndex { get; set; }
		public RangeIndex EndRangeIndex { get; set; }
		public DocumentLogPosition LogPosition { get; set; }
		public int Length { get; set; }
		public ParagraphProperties ParagraphProperties { get { return paragraphProperties; } }
		public CharacterProperties CharacterProperties { get { return characterProperties; } }
		/// <summary>
		/// For example, with UseLeftIndent clear in the paragraph's own properties, LeftIndent
		/// returns DocumentModel.DefaultParagraphProperties.LeftIndent.
		/// </summary>
		ParagraphProperties Properties(ParagraphFormattingOptions.Mask mask) {
			return paragraphProperties.UseVal(mask) ? paragraphProperties : documentModel.DefaultParagraphProperties;
		}
		public ParagraphAlignment Alignment { get { return Properties(ParagraphFormattingOptions.Mask.UseAlignment).Alignment; } set { paragraphProperties.Alignment = value; } }
		public int LeftIndent { get { return Properties(ParagraphFormattingOptions.Mask.UseLeftIndent).LeftIndent; } set { paragraphProperties.LeftIndent = value; } }
		public int RightIndent { get { return Properties(ParagraphFormattingOptions.Mask.UseRightIndent).RightIndent; } set { paragraphProperties.RightIndent = value; } }
		public int SpacingBefore { get { return Properties(ParagraphFormattingOptions.Mask.UseSpacingBefore).SpacingBefore; } set { paragraphProperties.SpacingBefore = value; } }
		public int SpacingAfter { get { return Properties(ParagraphFormattingOptions.Mask.UseSpacingAfter).SpacingAfter; } set { paragraphProperties.SpacingAfter = value; } }
		/// <summary>
		/// LineSpacingType and LineSpacing share the UseLineSpacing mask, so both always come from
		/// the same source; FirstLineIndentType and FirstLineIndent likewise share
		/// UseFirstLineIndent.
		/// </summary>
		public ParagraphLineSpacing LineSpacingType { get { return Properties(ParagraphFormattingOptions.Mask.UseLineSpacing).LineSpacingType; } set { paragraphProperties.LineSpacingType = value; } }
		public float LineSpacing { get { return Properties(ParagraphFormattingOptions.Mask.UseLineSpacing).LineSpacing; } set { paragraphProperties.LineSpacing = value; } }
		public ParagraphFirstLineIndent FirstLineIndentType { get { return Properties(ParagraphFormattingOptions.Mask.UseFirstLineIndent).FirstLineIndentType; } set { paragraphProperties.FirstLineIndentType = value; } }
		public int FirstLineIndent { get { return Properties(ParagraphFormattingOptions.Mask.UseFirstLineIndent).FirstLineIndent; } set { paragraphProperties.FirstLineIndent = value; } }
		public bool SuppressHyphenation { get { return Properties(ParagraphFormattingOptions.Mask.UseSuppressHyphenation).SuppressHyphenation; } set { paragraphProperties.SuppressHyphenation = value; } }
		/// <summary>
		/// The character formatting of the paragraph (its mark) for one value: the paragraph's own
		/// when it sets that value, else the document's default.
		/// </summary>
		public CharacterProperties GetCharacterProperties(CharacterFormattingOptions.Mask mask) {
			return characterProperties.UseVal(mask) ? characterProperties : documentModel.DefaultCharacterProperties;
		}
		/// <summary>
		/// Each call builds a new sorted copy, so later changes to the tabs list do not show in an
		/// info already returned.
		/// </summary>
		public TabFormattingInfo GetTabs() {
			return new TabFormattingInfo(tabs);
		}
		/// <summary>
		/// The table cell the paragraph is in, or null outside tables.
		/// </summary>
		public TableCellNew GetCell() {
			TableCellNew cell;
			// The key is the paragraph object; Paragraph does not override Equals, so two
			// different paragraphs never share an entry.
			return PieceTable.ParagraphCells.TryGetValue(this, out cell) ? cell : null;
		}
		public void SetCell(TableCellNew cell) {
			// Passing null removes the entry so GetCell then returns null; a non-null cell
			// replaces any cell set before.
			if (cell == null)
				PieceTable.ParagraphCells.Remove(this);
			else
				PieceTable.ParagraphCells[this] = cell;
		}
		/// <summary>
		/// Moves both ends by the same amount, so the paragraph keeps its range count: after two
		/// ranges are inserted before it, delta 2 turns ranges 5 to 8 into 7 to 10.
		/// </summary>
		internal void ShiftRangeIndex(int delta) {
			StartRangeIndex += delta;
			EndRangeIndex += delta;
		}
		/// <summary>
		/// Copies formatting only, not the index, ranges, position, length or cell; tabs are
		/// appended, so copying into a paragraph that already has tabs keeps both sets.
		/// </summary>
		internal void CopyPropertiesFrom(Paragraph paragraph) {
			paragraphProperties.CopyFrom(paragraph.paragraphProperties);
			characterProperties.CopyFrom(paragraph.characterProperties);
			tabs.AddRange(paragraph.tabs);
		}
		/// <summary>
		/// A paragraph does nothing when its properties report a change.
		/// </summary>
		void IParagraphPropertiesContainer.OnParagraphPropertiesChanged() {
		}
		IndexChangedHistoryItemCore IParagraphPropertiesContainer.CreateParagraphPropertiesChangedHistoryItem() {
			// The history item is created over the properties object, not over the paragraph.
			return new IndexChangedHistoryItem(paragraphProperties);
		}
		void ICharacterPropertiesContainer.OnCharacterPropertiesChanged() {
		}
		IndexChangedHistoryItemCore ICharacterPropertiesContainer.CreateCharacterPropertiesChangedHistoryItem() {
			return new IndexChangedHistoryItem(characterProperties);
		}
	}
	public class ParagraphCollection : IndexedList<Paragraph, ParagraphIndex> {
	}
	/// <summary>
	/// Finds the paragraph holding a log position.
	/// </summary>
	public class ParagraphAndLogPositionComparable : IComparable<Paragraph> {
		readonly DocumentLogPosition logPosition;
		public ParagraphAndLogPositionComparable(DocumentLogPosition logPosition) {
			this.logPosition = logPosition;
		}
		/// <summary>
		/// A paragraph covers [LogPosition, LogPosition + Length); with LogPosition 10 and Length
		/// 5, position 9 gives 1, 10 to 14 give 0 and 15 gives -1, so the sign is positive when the
		/// position lies before the paragraph.
		/// </summary>
		public int CompareTo(Paragraph paragraph) {
			if (logPosition < paragraph.LogPosition)
				return 1;
			if (logPosition >= paragraph.LogPosition + paragraph.Length)
				return -1;
			return 0;
		}
	}
	/// <summary>
	/// A section: the paragraphs from FirstParagraphIndex to LastParagraphIndex.
	/// </summary>
	public class Section {
		readonly DocumentModel documentModel;
		public Section(DocumentModel documentModel) {
			this.documentModel = documentModel;
		}
		public DocumentModel DocumentModel { get { return documentModel; } }
		/// <summary>
		/// Both ends are inclusive, as SectionParagraphIndexComparable treats them.
		/// </summary>
		public ParagraphIndex FirstParagraphIndex { get; set; }
		public ParagraphIndex LastParagraphIndex { get; set; }
	}
	public class SectionCollection : IndexedList<Section, SectionIndex> {
	}
	/// <summary>
	/// Finds the section holding a paragraph.
	/// </summary>
	public class SectionParagraphIndexComparable : IComparable<Section> {
		readonly ParagraphIndex paragraphIndex;
		public SectionParagraphIndexComparable(ParagraphIndex paragraphIndex) {
			this.paragraphIndex = paragraphIndex;
		}
		public int CompareTo(Section section) {
			// With a section from 3 to 6, paragraph 2 gives 1, 3 to 6 give 0 and 7 gives -1, the
			// same sign convention as the paragraph lookup.
			if (paragraphIndex < section.FirstParagraphIndex)
				return 1;
			if (paragraphIndex > section.LastParagraphIndex)
				return -1;
			return 0;
		}
	}
	/// <summary>
	/// A tab stop: position (document units), alignment and leader.
	/// </summary>
	public class TabInfo {
		public TabInfo(int position, TabAlignmentType alignment, TabLeaderType leader) {
			Position = position;
			Alignment = alignment;
			Leader = leader;
		}
		public int Position { get; private set; }
		public TabAlignmentType Alignment { get; private set; }
		public TabLeaderType Leader { get; private set; }
	}
	/// <summary>
	/// A paragraph's tab stops, in order.
	/// </summary>
	public class TabFormattingInfo {
		readonly List<TabInfo> tabs;
		public TabFormattingInfo(IEnumerable<TabInfo> tabs) {
			// The incoming sequence is copied before sorting, so the caller's list is left in its
			// order; List.Sort is not stable, so tabs at the same position may come out in either
			// order.
			this.tabs = new List<TabInfo>(tabs);
			this.tabs.Sort((a, b) => a.Position.CompareTo(b.Position));
		}
		public int Count { get { return tabs.Count; } }
		public TabInfo this[int index] { get { return tabs[index]; } }
	}
}
