/*
 * Undoable deletion of one row from a TableCore: redo removes the row at RowIndex and keeps it in
 * Row, and undo puts that kept row back at the same index.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region DeleteTableRowHistoryItem
	public class DeleteTableRowHistoryItem : TableRowHistoryItemBase {
		#region Fields
		TableCore table;
		int rowIndex;
		#endregion
		public override HistoryOperation Operation { get { return HistoryOperation.DeleteTableRow; } }
		public TableCore Table { get { return table; } set { table = value; } }
		public int RowIndex { get { return rowIndex; } set { rowIndex = value; } }
		/// <summary>
		/// Both directions do nothing when given a null document model.
		/// </summary>
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			Table.InsertRowCore(RowIndex, Row);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			this.Row = Table.DeleteRowCore(RowIndex);
		}
	}
	#endregion
}
