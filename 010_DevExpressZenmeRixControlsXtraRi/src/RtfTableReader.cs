/*
 * Receives table-related events from the RTF importer. Structural events go to the current state
 * object, which starts as NoTableRtfTableReaderState and can replace itself through ChangeState.
 * Row-property keywords use a separate cell iterator. OnTableRowDefaults drops that iterator, and
 * the next property call rebuilds it on the target row, creating the root table if none exists.
 * Each cellx value then fills the next cell, and new cells are added as needed. CurrentCell,
 * CurrentRow and CurrentTable derive from this iterator, not from the controller's current cell.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region RtfTableReader
	public class RtfTableReader {
		RtfTableReaderStateBase state;
		RtfImporter importer;
		RtfTableController tableController;
		RtfTableCellIterator cellIterator;
		bool isNestedTablePropertiesStart;
		Border readOutBorder;
		public RtfTableReader(RtfImporter importer) {
			this.state = new NoTableRtfTableReaderState(this);
			this.importer = importer;
			this.tableController = new RtfTableController(this.DocumentModel);
		}
		#region Properties
		internal RtfTableReaderStateBase State { get { return state; } }
		public RtfImporter Importer { get { return importer; } }
		public RtfTableController TableController { get { return tableController; } }
		public bool IsCurrentRowFirst { get { if (CurrentRow == null) return false; return CurrentRow.Index == 0; } }
		public Border ReadOutBorder { get { return readOutBorder; } set { readOutBorder = value; } }
		internal RtfTableCollection Tables { get { return TableController.Tables; } }
		/// <summary>
		/// A row not yet attached to a table falls back to the controller's current table.
		/// </summary>
		internal Tables.RtfTable CurrentTable { get { if (CurrentRow == null) return null; if (CurrentRow.Table == null) return TableController.CurrentTable; return CurrentRow.Table; } }
		internal Tables.RtfTableRow CurrentRow { get { if (CurrentCell == null) return null; return CurrentCell.Row; } }
		internal Tables.RtfTableCell CurrentCell { get { if (CellIterator == null) return null; return CellIterator.Current; } }
		internal bool IsNestedTablePropertiesStart { get { return isNestedTablePropertiesStart; } set { isNestedTablePropertiesStart = value; } }
		internal RtfTableCellIterator CellIterator { get { return cellIterator; } set { cellIterator = value; } }
		private DocumentModel DocumentModel { get { return Importer.DocumentModel; } }
		#endregion
		public void OnStartNestedTableProperties() {
			State.OnStartNestedTableProperties();
		}
		public void OnEndParagraph() {
			State.OnEndParagraph(Importer.Destination.ParagraphFormattingInfo, Importer.Position.ParagraphIndex);
		}
		public void OnEndRow() {
			State.OnEndRow();
		}
		public void OnEndCell() {
			State.OnEndCell();
		}
		public void OnEndNestedRow() {
			State.OnEndNestedRow();
		}
		public void OnEndNestedCell() {
			State.OnEndNestedCell();
		}
		public void OnTableRowDefaults() {
			// With the iterator cleared, BeginPropertiesUpdate builds a fresh one on the row that
			// the following properties describe, and that row's old properties are reset.
			this.CellIterator = null;
			if (TableController.CurrentTable != null) {
				BeginPropertiesUpdate();
				ResetTableProperties();
			}
		}
		public void OnCellxProperty(int value) {
			BeginPropertiesUpdate();
			// Example: for cellx 1000 then 2000, the first call builds the iterator on cell 0,
			// sets Right to 1000 and moves on. The second sets cell 1 to 2000 and leaves the
			// iterator one cell past the last border, adding that cell if it is missing.
			CurrentCell.Right = value;
			this.CellIterator.Next();
		}
		public void ChangeState(RtfTableReaderStateBase newState) {
			this.state = newState;
		}
		public void InitializeCellIterator() {
			Tables.RtfTableRow row;
			// Nested properties apply to the row controller's current row. Otherwise they apply to
			// the row holding the outermost enclosing cell.
			if (IsNestedTablePropertiesStart)
				row = this.TableController.RowController.CurrentRow;
			else
				row = this.TableController.CellController.GetRootCell().Row;
			this.cellIterator = new RtfTableCellIterator(this.DocumentModel, row);
			// Moves from -1 to cell 0, adding that cell if the row has none.
			this.CellIterator.Next();
		}
		public void BeginPropertiesUpdate() {
			if (this.cellIterator != null)
				return;
			InitializeCurrentTable();
			InitializeCellIterator();
		}
		public void InitializeCurrentTable() {
			if (TableController.CurrentTable == null)
				TableController.CreateTables(1);
		}
		public void ResetTableProperties() {
			// Table-wide properties are reset only on the table's first row, so later rows keep
			// them.
			if (IsCurrentRowFirst)
				CurrentTable.Properties.Reset();
			CurrentRow.Properties.Reset();
			CurrentRow.Left = 0;
			int count = CurrentRow.Cells.Count;
			for (int i = 0; i < count; i++) {
				Tables.RtfTableCell cell = CurrentRow.Cells[i];
				cell.Properties.Reset();
				cell.Right = 0;
			}
		}
	}
	#endregion
}
