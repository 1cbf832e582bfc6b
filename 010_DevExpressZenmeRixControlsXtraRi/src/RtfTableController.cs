/*
 * Owns every table created during import together with the row and cell controllers. Because the
 * cell controller is built on the row controller, it follows that controller's current row.
 * CreateTables opens one nested table per missing level, each inside the current cell.
 * ChangeCurrentTable steps one level up to the parent cell's table or one level down into a new
 * nested table. MoveCurrentTableToFirst returns to the first table in the list. Each switch also
 * repositions the current row and cell, keeping them inside CurrentTable.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class RtfTableController {
		#region Fileds
		/// <summary>
		/// Level 1 is a table with no enclosing table.
		/// </summary>
		const int RootNestingLevel = 1;
		Tables.RtfTable currentTable;
		RtfTableCollection tables;
		RtfTableRowController rowController;
		RtfTableCellController cellController;
		DocumentModel documentModel;
		int currentNestingLevel = RootNestingLevel;
		#endregion
		public RtfTableController(DocumentModel documentModel) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			tables = new RtfTableCollection();
			rowController = new RtfTableRowController(documentModel, this);
			cellController = new RtfTableCellController(documentModel, rowController);
		}
		#region Properties
		public int CurrentNestingLevel { get { return currentNestingLevel; } set { currentNestingLevel = value; } }
		public RtfTableCollection Tables { get { return tables; } }
		public Tables.RtfTable CurrentTable { get { return currentTable; } }
		internal RtfTableRowController RowController { get { return rowController; } }
		internal RtfTableCellController CellController { get { return cellController; } }
		DocumentModel DocumentModel { get { return documentModel; } }
		#endregion
		public void ChangeCurrentTable(int nestingLevel) {
			int originNestingLevel = CurrentTable.NestingLevel;
			if (originNestingLevel == nestingLevel)
				return;
			// Only one step is taken per call, yet CurrentNestingLevel takes the requested value
			// whatever the difference.
			if (originNestingLevel > nestingLevel)
				MoveToPrevious();
			else
				MoveToNext();
			CurrentNestingLevel = nestingLevel;
		}
		public void CreateTables(int nestingLevel) {
			int startNestingLevel = 0;
			if (currentTable != null) {
				int currentNestingLevel = CurrentTable.NestingLevel;
				if (currentNestingLevel == nestingLevel)
					return;
				startNestingLevel = currentNestingLevel;
			}
			// Example: with no current table, level 2 creates two tables, the second nested in the
			// first cell of the first. Going from level 2 to 3 creates one table.
			for (int i = startNestingLevel; i < nestingLevel; i++)
				StartNewTable(CellController.CurrentCell);
			CurrentNestingLevel = nestingLevel;
		}
		public void MoveCurrentTableToFirst() {
			if (CurrentNestingLevel == RootNestingLevel)
				return;
			// The first table in the list is the first one created, which is a root table.
			currentTable = this.Tables.First;
			RowController.MoveCurrentRowToLast();
			CellController.MoveCurrentCellToLast();
			CurrentNestingLevel = RootNestingLevel;
		}
		public void ClearCurrentTable() {
			ClearCurrentTableCore();
			RowController.ClearCurrentRow();
			CellController.ClearCurrentCell();
		}
		void StartNewTable(Tables.RtfTableCell parentCell) {
			CreateCurrentTable(parentCell);
			RowController.MoveCurrentRowToNext(CurrentTable);
			CellController.MoveCurrentCellToNext();
		}
		void MoveToNext() {
			// Attaches the current row to the current table first if it has none. The new table's
			// parent cell then sits in a table, which later ParentCell.Row.Table walks depend on.
			RowController.AppentRowToCurrentTable();
			StartNewTable(CellController.CurrentCell);
		}
		void MoveToPrevious() {
			if (currentTable.ParentCell == null)
				return;
			currentTable = CurrentTable.ParentCell.Row.Table;
			RowController.MoveCurrentRowToLast();
			CellController.MoveCurrentCellToLast();
		}
		void CreateCurrentTable(Tables.RtfTableCell parentCell) {
			currentTable = new Tables.RtfTable(this.DocumentModel, parentCell);
			tables.Add(CurrentTable);
		}
		void ClearCurrentTableCore() {
			currentTable = null;
		}
	}
}
