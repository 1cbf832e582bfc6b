using System;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// The selected span, from Start to End (End may lie before Start). Its positions follow the
	/// text as it is inserted and deleted; Changed is raised once per update.
	/// </summary>
	public class Selection {
		readonly DocumentModel documentModel;
		DocumentLogPosition start;
		DocumentLogPosition end;
		int updateLevel;
		bool changed;
		public Selection(DocumentModel documentModel) {
			this.documentModel = documentModel;
		}
		public DocumentModel DocumentModel { get { return documentModel; } }
		public DocumentLogPosition Start { get { return start; } set { start = value; OnChanged(); } }
		public DocumentLogPosition End { get { return end; } set { end = value; OnChanged(); } }
		/// <summary>
		/// The selected span as document positions, from its first to its last position.
		/// </summary>
		public RangeInfo Interval {
			get {
				RangeInfo result = new RangeInfo(documentModel.PieceTable);
				SetPosition(result.Start, DocumentLogPosition.Min(start, end));
				SetPosition(result.End, DocumentLogPosition.Max(start, end));
				return result;
			}
		}
		void SetPosition(DocumentPosition2 pos, DocumentLogPosition logPosition) {
			PieceTable pieceTable = documentModel.PieceTable;
			pos.LogPosition = logPosition;
			pos.ParagraphIndex = documentModel.FindParagraphIndex(logPosition);
			RangeIndex rangeIndex;
			pos.RangeStartLogPosition = pieceTable.FindRangeStartLogPosition(pieceTable.Paragraphs[pos.ParagraphIndex], logPosition, out rangeIndex);
			pos.RangeIndex = rangeIndex;
		}
		public event EventHandler Changed;
		public void BeginUpdate() {
			updateLevel++;
		}
		public void EndUpdate() {
			if (updateLevel > 0 && --updateLevel == 0 && changed)
				RaiseChanged();
		}
		protected void OnChanged() {
			changed = true;
			if (updateLevel == 0)
				RaiseChanged();
		}
		void RaiseChanged() {
			changed = false;
			if (Changed != null)
				Changed(this, EventArgs.Empty);
		}
		/// <summary>
		/// Moves the positions at or after where characters were inserted.
		/// </summary>
		protected virtual void ShiftForInsert(DocumentLogPosition where, int length) {
			if (start >= where) start += length;
			if (end >= where) end += length;
			OnChanged();
		}
		/// <summary>
		/// Moves the positions after deleted characters back; positions inside the deleted span go
		/// to its start.
		/// </summary>
		protected virtual void ShiftForDelete(DocumentLogPosition where, int length) {
			if (start > where) start = DocumentLogPosition.Max(where, start + -length);
			if (end > where) end = DocumentLogPosition.Max(where, end + -length);
			OnChanged();
		}
		DocumentLogPosition GetRangeLogPosition(RangeIndex rangeIndex) {
			PieceTable pieceTable = documentModel.PieceTable;
			if (rangeIndex >= new RangeIndex(pieceTable.Ranges.Count))
				return pieceTable.DocumentEndLogPosition + 1;
			Paragraph paragraph = pieceTable.Ranges[rangeIndex].Paragraph;
			DocumentLogPosition result = paragraph.LogPosition;
			for (RangeIndex i = paragraph.StartRangeIndex; i < rangeIndex; i++)
				result += pieceTable.Ranges[i].Length;
			return result;
		}
		protected internal virtual void OnParagraphInserted(ParagraphIndex paragraphIndex) {
			Paragraph paragraph = documentModel.PieceTable.Paragraphs[paragraphIndex];
			ShiftForInsert(paragraph.LogPosition + paragraph.Length - 1, 1);
		}
		protected internal virtual void OnParagraphRemoved(ParagraphIndex paragraphIndex) {
		}
		protected internal virtual void OnRangeInserted(RangeIndex rangeIndex, int length) {
			ShiftForInsert(GetRangeLogPosition(rangeIndex), length);
		}
		protected internal virtual void OnRangeRemoved(RangeIndex rangeIndex, int length) {
			ShiftForDelete(GetRangeLogPosition(rangeIndex), length);
		}
		protected internal virtual void OnRangeMerged(RangeIndex rangeIndex, int deltaRangeLength) {
			ShiftForInsert(GetRangeLogPosition(rangeIndex + 1) + -deltaRangeLength, deltaRangeLength);
		}
		protected internal virtual void OnRangeSplitted(RangeIndex rangeIndex, int splitOffset) {
		}
		protected internal virtual void OnRangeJoined(RangeIndex joinedRangeIndex, int splitOffset, int tailRangeLength) {
		}
	}
	/// <summary>
	/// A selection that stays at the document start and ignores changes to the text.
	/// </summary>
	public class EmptySelection : Selection {
		public EmptySelection(DocumentModel documentModel) : base(documentModel) {
		}
		protected override void ShiftForInsert(DocumentLogPosition where, int length) {
		}
		protected override void ShiftForDelete(DocumentLogPosition where, int length) {
		}
	}
}
