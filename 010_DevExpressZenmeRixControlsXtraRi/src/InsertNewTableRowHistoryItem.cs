/*
 * History item for inserting a new row, addressed by index, that records the table index, the row
 * index and how many cells the new row gets.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region InsertNewTableRowHistoryItem
	public class InsertNewTableRowHistoryItem : TableRowCollectionHistoryItemBase {
		int cellCount;
		public InsertNewTableRowHistoryItem(int tableIndex, int rowIndex, int cellCount)
			: base(tableIndex, rowIndex) {
			// The cell count must be at least one, while the inherited indices may be zero.
			Guard.ArgumentPositive(cellCount, "cellCount");
			this.cellCount = cellCount;
		}
		public int CellCount { get { return cellCount; } }
		public override HistoryOperation Operation { get { return HistoryOperation.InsertNewRow; } }
		#region Redo/Undo
		protected override void RedoCore(DocumentModel documentModel) {
		}
		protected override void UndoCore(DocumentModel documentModel) {
		}
		#endregion
	}
	#endregion
}
