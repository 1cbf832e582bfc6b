/*
 * Holds the row currently being filled and notifies subscribers, the cell controller here, when a
 * different row is assigned. Rows can start detached, with a null table. AppentRowToCurrentTable
 * later adds such a row to the controller's current table and gives it its index.
 * MoveCurrentRowToFirst and MoveCurrentRowToLast pick rows from the controller's current table.
 */
using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region RtfTableRowController
	public class RtfTableRowController {
		#region Fields
		RtfTableController tableController;
		Tables.RtfTableRow currentRow;
		DocumentModel documentModel;
		EventHandler currentRowChanged;
		#endregion
		#region Initialize
		public RtfTableRowController(DocumentModel documentModel, RtfTableController tableController) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			Guard.ArgumentNotNull(tableController, "tableController");
			this.tableController = tableController;
		}
		#endregion
		#region Events
		public event EventHandler CurrentRowChanged { add { currentRowChanged += value; } remove { currentRowChanged -= value; } }
		void OnCurrentRowChanged() {
			if (currentRowChanged != null)
				currentRowChanged(this, EventArgs.Empty);
		}
		#endregion
		#region Properties
		public Tables.RtfTableRow CurrentRow {
			get { return currentRow; }
			set {
				// Reassigning the same row raises no event, so the cell iterator and its position
				// survive.
				if (Object.ReferenceEquals(currentRow, value))
					return;
				currentRow = value;
				OnCurrentRowChanged();
			}
		}
		internal RtfTableController TableController { get { return tableController; } }
		DocumentModel DocumentModel { get { return documentModel; } }
		#endregion
		public void FinishCurrentRow() {
			int count = CurrentRow.Cells.Count;
			// Drops the row's last cell when there are two or more, while a single cell is kept.
			// Example: 3 cells become 2.
			if (count > 1) {
				CurrentRow.Cells.RemoveAt(count - 1);
			}
			AppentRowToCurrentTable();
		}
		public void AppentRowToCurrentTable() {
			// A row that already belongs to a table is not added again.
			if (CurrentRow.Table != null)
				return;
			Tables.RtfTable currentTable = TableController.CurrentTable;
			currentTable.Rows.Add(CurrentRow);
			CurrentRow.Table = currentTable;
			CurrentRow.Index = currentTable.Rows.Count - 1;
		}
		public void MoveCurrentRowToNext(Tables.RtfTable table) {
			CurrentRow = new Tables.RtfTableRow(table, this.DocumentModel);
			// A null table yields a detached row, which is attached when it is finished or when a
			// nested table starts in it.
			if (table != null) {
				table.Rows.Add(CurrentRow);
				CurrentRow.Index = table.Rows.Count - 1;
			}
		}
		public void MoveCurrentRowToFirst() {
			CurrentRow = TableController.CurrentTable.Rows.First;
		}
		public void MoveCurrentRowToLast() {
			CurrentRow = TableController.CurrentTable.Rows.Last;
		}
		public void ClearCurrentRow() {
			CurrentRow = null;
		}
	}
	#endregion
}
