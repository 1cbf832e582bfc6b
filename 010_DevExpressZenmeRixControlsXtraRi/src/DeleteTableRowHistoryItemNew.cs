/*
 * Declares an abstract history-item base that addresses a row by table index and row index, and a
 * row-deletion item built on that base.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableRowCollectionHistoryItemBase
	public abstract class TableRowCollectionHistoryItemBase : HistoryItem {
		int tableIndex;
		int rowIndex;
		/// <summary>
		/// Both indices must be zero or more. They have no setters, so they stay fixed for the life
		/// of the item.
		/// </summary>
		public TableRowCollectionHistoryItemBase(int tableIndex, int rowIndex) {
			Guard.ArgumentNonNegative(tableIndex, "tableIndex");
			Guard.ArgumentNonNegative(rowIndex, "rowIndex");
			this.tableIndex = tableIndex;
			this.rowIndex = rowIndex;
		}
		public int TableIndex { get { return tableIndex; } }
		public int RowIndex { get { return rowIndex; } }
	}
	#endregion
	#region DeleteTableRowHistoryItemNew
	public class DeleteTableRowHistoryItemNew : TableRowCollectionHistoryItemBase {
		TableRowNew deletedRow;
		/// <summary>
		/// Construction only checks and stores the two indices through the base constructor.
		/// </summary>
		public DeleteTableRowHistoryItemNew(int tableIndex, int rowIndex)
			: base(tableIndex, rowIndex) {
		}
		TableRowNew DeletedRow { get { return deletedRow; } }
		public override HistoryOperation Operation { get { return HistoryOperation.DeleteRow; } }
		#region Redo/Undo
		protected override void RedoCore(DocumentModel documentModel) {
		}
		protected override void UndoCore(DocumentModel documentModel) {
		}
		#endregion
	}
	#endregion
}
