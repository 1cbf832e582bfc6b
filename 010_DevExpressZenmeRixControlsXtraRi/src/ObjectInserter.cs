/*
 * Inserts text into a PieceTable and records each insert in the document history. An insert at the
 * position where the previous one ended extends that previous insert instead of adding a new one.
 * PerformInsert and Merge both read TextLength, so it has to be set before either is called.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region ObjectInserter (abstract class)
	public abstract class ObjectInserter {
		#region Fields
		PieceTable pieceTable;
		DocumentModel documentModel;
		int textLength;
		#endregion
		protected ObjectInserter(PieceTable pieceTable) {
			this.pieceTable = pieceTable;
			this.documentModel = pieceTable.DocumentModel;
		}
		#region Properties
		public int TextLength { get { return textLength; } set { textLength = value; } }
		protected DocumentModel DocumentModel { get { return documentModel; } }
		protected PieceTable PieceTable { get { return pieceTable; } }
		#endregion
		public abstract bool CanMerge(DocumentLogPosition logPosition);
		public abstract void Merge(DocumentLogPosition logPosition);
		public abstract void PerformInsert(Paragraph paragraph, RangeIndex rangeIndex, DocumentLogPosition logPosition);
	}
	#endregion
	#region TextInserter
	public class TextInserter : ObjectInserter {
		public TextInserter(PieceTable pieceTable)
			: base(pieceTable) {
		}
		public override bool CanMerge(DocumentLogPosition logPosition) {
			// Merging is allowed only when the new text starts exactly where the previous insert
			// ended.
			return logPosition == PieceTable.LastInsertedLogPosition;
		}
		public override void Merge(DocumentLogPosition logPosition) {
			// Grows the existing range and its history item rather than adding new ones. For
			// example, 3 characters inserted at 10 leave the position at 13, and 2 more at 13
			// bring it to 15.
			this.PieceTable.LastInsertedRange.Length += TextLength;
			this.PieceTable.LastInsertedHistoryItem.NewLength += TextLength;
			this.PieceTable.LastInsertedLogPosition = logPosition + TextLength;
		}
		public override void PerformInsert(Paragraph paragraph, RangeIndex rangeIndex, DocumentLogPosition logPosition) {
			// Takes the new text as the last TextLength characters of GrowBuffer: a buffer length
			// of 50 and a TextLength of 5 give a start of 45.
			int startIndex = this.PieceTable.GrowBuffer.Length - TextLength;
			InsertTextRange(paragraph, rangeIndex, startIndex, TextLength);
			this.PieceTable.LastInsertedLogPosition = logPosition + TextLength;
		}
		void InsertTextRange(Paragraph paragraph, RangeIndex where, int startIndex, int length) {
			TextRangeInsertedHistoryItem item = new TextRangeInsertedHistoryItem();
			item.PieceTableIndex = where;
			item.StartIndex = startIndex;
			item.NewLength = length;
			item.ParagraphIndex = paragraph.Index;
			// The item is added to History before Execute applies it to the model.
			this.DocumentModel.History.Add(item);
			item.Execute(DocumentModel);
		}
	}
	#endregion
}
