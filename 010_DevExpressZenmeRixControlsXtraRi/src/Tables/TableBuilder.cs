/*
 * Turns a parsed RtfTable into a TableCore. Construction prepares the RTF data in a fixed order.
 * It finds the table indent, sets each row's offset from it, computes the column grid from those
 * offsets and the cell borders, and then gives each cell its column span. CreateTable later builds
 * the rows and cells from that grid, and each cell's width is the difference between grid
 * positions.
 */
using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	public class TableBuilder {
		RtfTable table;
		TableGrigController columnsController;
		public TableBuilder(RtfTable table) {
			Guard.ArgumentNotNull(table, "table");
			this.table = table;
			Initialize();
		}
		#region  test accessors
		internal RtfTable Table { get { return table; } }
		internal TableGrigController ColumnsController { get { return columnsController; } }
		#endregion
		public TableCore CreateTable(DocumentModel documentModel) {
			TableCore result = new TableCore(documentModel);
			int count = table.Rows.Count;
			for (int i = 0; i < count; i++) {
				TableRowCore row = CreateTableRow(documentModel, table.Rows[i]);
				result.Rows.Add(row);
			}
			// A nil preferred width becomes automatic with value 0. This edits the RtfTable's own
			// properties before they are copied.
			if (Table.Properties.PreferredWidth.Type == WidthUnitTypes.Nil) {
				Table.Properties.PreferredWidth.Type = WidthUnitTypes.Auto;
				Table.Properties.PreferredWidth.Value = 0;
			}
			result.Properties.CopyFrom(Table.Properties);
			// Runs after the rows are built, so cell spans and widths use the grid that still has
			// repeated positions. GetColumnSpan collapses those repeats for each cell.
			columnsController.RemoveDuplicateColumns();
			return result;
		}
		protected internal virtual TableRowCore CreateTableRow(DocumentModel documentModel, RtfTableRow row) {
			TableRowCore rowCore = new TableRowCore(documentModel);
			rowCore.Properties.CopyFrom(row.Properties);
			rowCore.Properties.GridBefore = ColumnsController.GetColumnIndex(row.Offset);
			CreateCellsForRow(documentModel, row, rowCore);
			return rowCore;
		}
		void AssignWidthBeforeForRow(TableGrigController columnsController, RtfTableRow row) {
			int widthBefore = GetWidthBeforeForRow(row);
			// Applies only when a WidthBefore in model units is larger than a positive offset.
			// Example: offset 100 and WidthBefore 150 shift a copy of the grid by 50 and set the
			// offset to 150. The shifted copy is then merged into the accumulator, keeping the
			// larger value at each position.
			if (row.Offset > 0 && widthBefore > 0 && widthBefore > row.Offset) {
				int increment = widthBefore - row.Offset;
				TableGrigController controller = new TableGrigController(ColumnsController.Columns);
				controller.ShiftTableGrid(row, increment);
				row.Offset = widthBefore;
				columnsController.Merge(controller.Columns);
			}
		}
		protected internal virtual TableCellCore CreateTableCell(DocumentModel documentModel, RtfTableCell cell) {
			TableCellCore cellCore = new TableCellCore(documentModel);
			cellCore.Properties.CopyFrom(cell.Properties);
			return cellCore;
		}
		protected internal virtual void CreateCellsForRow(DocumentModel documentModel, RtfTableRow row, TableRowCore rowCore) {
			int columnIndex = 0;
			int currentRight = 0;
			if (row.Offset > 0) {
				columnIndex = row.Properties.GridBefore;
				currentRight = ColumnsController.Columns[columnIndex];
			}
			int cellsCount = row.Cells.Count;
			for (int j = 0; j < cellsCount; j++) {
				RtfTableCell cell = row.Cells[j];
				int rightIndex = columnIndex + cell.ColumnSpan;
				int right = ColumnsController.Columns[rightIndex];
				// Example: grid [0, 100, 100, 200] and a cell from 0 spanning two entries. Right
				// is 100, GetColumnSpan(0, 100) yields 1, and the width is 100 twentieths of a
				// point.
				cell.Properties.ColumnSpan = ColumnsController.GetColumnSpan(currentRight, right);
				cell.Properties.PreferredWidth.Value = right - currentRight;
				cell.Properties.PreferredWidth.Type = WidthUnitTypes.TwentiethsOfPoint;
				currentRight = right;
				columnIndex = rightIndex;
				TableCellCore cellCore = CreateTableCell(documentModel, cell);
				rowCore.Cells.Add(cellCore);
			}
		}
		/// <summary>
		/// The order matters: offsets need the indent, the grid reads the offsets, and cell spans
		/// need the grid.
		/// </summary>
		void Initialize() {
			InitializeTable();
			AssignRowsOffsets();
			InitializeColumnsController();
			InitializeRows();
			table.Right = ColumnsController.Columns[ColumnsController.Columns.Count - 1];
		}
		void InitializeColumnsController() {
			columnsController = new TableGrigController(table);
		}
		protected internal void InitializeTable() {
			int tableInd = CalculateTableIndent();
			WidthUnit tableIndent = Table.Properties.TableIndent;
			// An existing indent is kept only when it is non-zero and in model units. Otherwise it
			// is replaced by the smallest row left edge. Example: rows at 100 and 300 give 100.
			if(tableIndent.Value == 0 || tableIndent.Type != WidthUnitTypes.ModelUnits) {
				tableIndent.Value = tableInd;
				tableIndent.Type = WidthUnitTypes.TwentiethsOfPoint;
			}
		}
		int CalculateTableIndent() {
			RtfTableRowCollection rows = Table.Rows;
			// A table with no rows fails here on rows[0].
			int result = rows[0].Left;
			int count = rows.Count;
			for (int i = 1; i < count; i++) {
				RtfTableRow row = rows[i];
				int left = row.Left;
				if (left < result)
					result = left;
			}
			return result;
		}
		void AssignRowsOffsets() {
			int tableInd = Table.Properties.TableIndent.Value;
			int count = Table.Rows.Count;
			for (int i = 0; i < count; i++) {
				RtfTableRow row = Table.Rows[i];
				row.Offset = row.Left - tableInd;
			}
		}
		void InitializeRows() {
			TableGrigController rowColumnController = new TableGrigController(ColumnsController.Columns);
			int tableInd = Table.Properties.TableIndent.Value;
			int count = Table.Rows.Count;
			for (int i = 0; i < count; i++) {
				RtfTableRow row = Table.Rows[i];
				InitializeRowCells(tableInd, row);
				AssignWidthBeforeForRow(rowColumnController, row);
			}
			// The grid is replaced only after all rows are processed, so every row's spans are
			// measured against the same unshifted grid.
			ColumnsController.ReplaceColumns(rowColumnController.Columns);
		}
		void InitializeRowCells(int tableInd, RtfTableRow row) {
			int m = 0;
			if (row.Offset > 0) {
				m = ColumnsController.GetColumnIndex(row.Offset);
				row.Properties.GridBefore = m;
			}
			int cellsCount = row.Cells.Count;
			for (int j = 0; j < cellsCount; j++) {
				RtfTableCell cell = row.Cells[j];
				// Example: grid [0, 100, 150, 200], offset 0, and cell borders 150 and 200 give
				// spans 2 and 1.
				int r = ColumnsController.GetColumnIndex(cell.Right - tableInd);
				cell.ColumnSpan = r - m;
				m = r;
			}
		}
		int GetWidthBeforeForRow(RtfTableRow row) {
			if (row.Properties.WidthBefore.Type == WidthUnitTypes.ModelUnits)
				return row.Properties.WidthBefore.Value;
			return 0;
		}
	}
}
