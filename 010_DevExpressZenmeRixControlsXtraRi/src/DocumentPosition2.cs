namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// A position in the document: its log position, the paragraph and range holding it, and the
	/// log position where that range starts.
	/// </summary>
	public class DocumentPosition2 {
		public static readonly DocumentPosition2 MaxValue = new DocumentPosition2(null) { LogPosition = new DocumentLogPosition(int.MaxValue) };
		readonly PieceTable pieceTable;
		public DocumentPosition2(PieceTable pieceTable) {
			this.pieceTable = pieceTable;
		}
		public PieceTable PieceTable { get { return pieceTable; } }
		public DocumentLogPosition LogPosition { get; set; }
		public ParagraphIndex ParagraphIndex { get; set; }
		public RangeIndex RangeIndex { get; set; }
		public DocumentLogPosition RangeStartLogPosition { get; set; }
		/// <summary>
		/// The offset of the position inside its range.
		/// </summary>
		public int RangeOffset { get { return LogPosition - RangeStartLogPosition; } }
		/// <summary>
		/// The log position of the last character of the range.
		/// </summary>
		public DocumentLogPosition RangeEndLogPosition { get { return RangeStartLogPosition + pieceTable.Ranges[RangeIndex].Length - 1; } }
		public void CopyFrom(DocumentPosition2 pos) {
			LogPosition = pos.LogPosition;
			ParagraphIndex = pos.ParagraphIndex;
			RangeIndex = pos.RangeIndex;
			RangeStartLogPosition = pos.RangeStartLogPosition;
		}
		/// <summary>
		/// Places the position on the first character of a paragraph.
		/// </summary>
		public static void SetParagraphStart(DocumentPosition2 pos, PieceTable pieceTable, ParagraphIndex paragraphIndex) {
			Paragraph paragraph = pieceTable.Paragraphs[paragraphIndex];
			pos.ParagraphIndex = paragraphIndex;
			pos.LogPosition = paragraph.LogPosition;
			pos.RangeIndex = paragraph.StartRangeIndex;
			pos.RangeStartLogPosition = paragraph.LogPosition;
		}
		/// <summary>
		/// Places the position on a paragraph's mark, its last character.
		/// </summary>
		public static void SetParagraphEnd(DocumentPosition2 pos, PieceTable pieceTable, ParagraphIndex paragraphIndex) {
			Paragraph paragraph = pieceTable.Paragraphs[paragraphIndex];
			pos.ParagraphIndex = paragraphIndex;
			pos.LogPosition = paragraph.LogPosition + paragraph.Length - 1;
			pos.RangeIndex = paragraph.EndRangeIndex;
			pos.RangeStartLogPosition = pos.LogPosition - (pieceTable.Ranges[paragraph.EndRangeIndex].Length - 1);
		}
	}
	/// <summary>
	/// The first and last positions of a span of the document.
	/// </summary>
	public class RangeInfo {
		readonly DocumentPosition2 start;
		readonly DocumentPosition2 end;
		public RangeInfo(PieceTable pieceTable) {
			start = new DocumentPosition2(pieceTable);
			end = new DocumentPosition2(pieceTable);
		}
		public DocumentPosition2 Start { get { return start; } }
		public DocumentPosition2 End { get { return end; } }
	}
	/// <summary>
	/// A position inside a range: the range and the offset in it.
	/// </summary>
	public class FormatterPosition {
		public FormatterPosition(RangeIndex rangeIndex, int offset) {
			RangeIndex = rangeIndex;
			Offset = offset;
		}
		public RangeIndex RangeIndex { get; set; }
		public int Offset { get; set; }
	}
	/// <summary>
	/// Where typed input goes: a log position with its paragraph, and the character formatting
	/// new text takes.
	/// </summary>
	public class InputPosition {
		public InputPosition() {
			CharacterFormattingInfo = new CharacterFormattingInfo();
		}
		public DocumentLogPosition LogPosition { get; set; }
		public ParagraphIndex ParagraphIndex { get; set; }
		public RangeIndex RangeIndex { get; set; }
		public CharacterFormattingInfo CharacterFormattingInfo { get; set; }
	}
}
