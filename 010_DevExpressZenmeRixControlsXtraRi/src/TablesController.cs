/*
 * Lays out table cells while the rows controller flows paragraphs. BeginParagraph detects
 * entering, switching or leaving a cell. On entry it swaps the rows controller's column controller
 * for a cell column controller and restores the parent on exit. Horizontal cell extents are
 * computed once per table from the table grid. Vertical positions are kept as anchors, one per row
 * boundary, each holding an offset and the table view piece it lies in. When a table flows into
 * another column, a new TableViewInfo piece is made. On leaving the table, the pieces are
 * completed and cells crossing pieces are continued.
 */
using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.Native;
using System.Drawing;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class TablesController {
		// Fields
		RowsController rowsController;
		/// <summary>
		/// Null whenever layout is outside a table.
		/// </summary>
		TableCellNew currentCell;
		TableViewInfo currentTableViewInfo;
		TableCellViewInfo currentTableCellViewInfo;
		/// <summary>
		/// Horizontal extent of every cell relative to the table's left edge. Y and height stay 0
		/// here and are filled from anchors when read.
		/// </summary>
		Dictionary<DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.TableCellNew, Rectangle> cellsBounds;
		/// <summary>
		/// Running bottom of the rows laid out in the current cell. It becomes the next row
		/// boundary when the cell finishes.
		/// </summary>
		int currentCellBottom;
		/// <summary>
		/// Index i is the top boundary of table row i, so index rowCount marks the bottom of the
		/// last row. Slots not yet reached are null.
		/// </summary>
		List<TableCellVerticalAnchor> anchors;
		/// <summary>
		/// Every table view piece made for the current table, in creation order, so
		/// FinishCurrentTable can complete them in flow order.
		/// </summary>
		List<TableViewInfo> createdTableViewInfo;
		// Methods
		public TablesController(RowsController rowsController) {
			this.rowsController = rowsController;
		}
		// Properties
		TableCellNew CurrentCell { get { return this.currentCell; } }
		TableNew CurrentTable { get { return this.CurrentCell != null ? this.currentCell.Table : null; } }
		RowsController RowsController { get { return this.rowsController; } }
		List<TableCellVerticalAnchor> Anchors { get { return this.anchors; } }
		public void BeginParagraph(Paragraph paragraph) {
			TableCellNew paragraphCell = paragraph.GetCell();
			this.EnsureCurrentCell(paragraphCell);
		}
		void EnsureCurrentCell(TableCellNew cell) {
			// Both null means layout is outside a table, so the method returns here.
			if (cell == this.currentCell)
				return;
			if (cell == null) {
				this.LeaveCurrentTable();
				return;
			}
			if (cell.Table == this.CurrentTable) {
				this.ChangeCurrentCellInTheSameTable(cell);
				return;
			}
			if (this.CurrentCell == null) {
				this.StartNewTable(cell);
				return;
			}
			throw new Exception("The method or operation is not implemented.");
		}
		void StartNewTable(TableCellNew newCell) {
			this.anchors = new List<TableCellVerticalAnchor>();
			this.createdTableViewInfo = new List<TableViewInfo>();
			this.currentCell = newCell;
			TableNew newTable = newCell.Table;
			// The first piece belongs to the column where the table starts.
			TableViewInfo tableViewInfo = new TableViewInfo(newTable, this.rowsController.CurrentColumn);
			this.currentTableViewInfo = tableViewInfo;
			createdTableViewInfo.Add(this.currentTableViewInfo);
			this.currentTableCellViewInfo = new TableCellViewInfo();
			tableViewInfo.Cells.Add(this.currentTableCellViewInfo);
			this.rowsController.CurrentColumn.Tables.Add(this.currentTableViewInfo);
			// Anchor 0 is the top of the first row, at the current text row's top. GetCellBounds
			// reads anchors, so this must be set first.
			this.SetAnchor(0, tableViewInfo, this.rowsController.CurrentRow.Bounds.Top);
			this.PrepareCellsBounds();
			Rectangle cellBounds = this.GetCellBounds(newCell);
			// Cell bounds are relative to the table, so the cell's column is built from them
			// inside the current column.
			TableCellColumnController cellColumnController = new TableCellColumnController(this.RowsController.ColumnController, this.rowsController.CurrentColumn, cellBounds.Left, cellBounds.Top, cellBounds.Width);
			Rectangle parentPageAreaBounds = cellColumnController.ParentColumn.Bounds;
			// Shifts the cell from table-relative to absolute X by the parent column's left edge.
			cellBounds.Offset(parentPageAreaBounds.X, 0);
			this.currentTableCellViewInfo.Left = cellBounds.Left;
			this.currentTableCellViewInfo.Width = cellBounds.Width;
			this.currentTableCellViewInfo.TopAnchor = this.Anchors[0];
			this.currentCellBottom = this.RowsController.CurrentRow.Bounds.Top;
			// From here on, rows flow inside the cell's column. LeaveCurrentTable casts this
			// controller back and restores its Parent.
			this.rowsController.ColumnController = cellColumnController;
			this.rowsController.CurrentColumn = cellColumnController.GetStartColumn();
		}
		void PrepareCellsBounds() {
			this.cellsBounds = new Dictionary<TableCellNew, Rectangle>();
			TableGrid tableGrid = currentTableViewInfo.CalculateTableGrid();
			TableRowCollection rows = this.CurrentTable.Rows;
			int rowCount = rows.Count;
			for (int i = 0; i < rowCount; i++) {
				TableRowNew currentRow = rows[i];
				TableCellCollection cells = currentRow.Cells;
				int cellCount = cells.Count;
				// Cells start after the grid columns the row skips. For example, grid widths 100,
				// 50, 70 with GridBefore 1 put the first cell at left 100. A span of 2 then gives
				// it width 120.
				int cellLeft = GetWidth(tableGrid, 0, currentRow.GridBefore);
				int currentGridColumn = currentRow.GridBefore;
				for (int j = 0; j < cellCount; j++) {
					TableCellNew cell = cells[j];
					int cellWidth = GetWidth(tableGrid, currentGridColumn, cell.ColumnSpan);
					Rectangle cellBounds = new Rectangle(cellLeft, 0, cellWidth, 0);
					// Add throws if a cell is already present.
					this.cellsBounds.Add(cell, cellBounds);
					cellLeft += cellWidth;
					currentGridColumn += cell.ColumnSpan;
				}
			}
		}
		int GetWidth(TableGrid grid, int firstColumn, int count) {
			int result = 0;
			// Sums grid columns firstColumn through firstColumn+count-1, so a count of 0 gives
			// width 0.
			for (int i = firstColumn; i < firstColumn + count; i++)
				result += grid.Columns[i].Width;
			return result;
		}
		void LeaveCurrentTable() {
			// The last cell is closed before the pieces are completed, so its bottom anchor is set
			// when FinishCurrentTable runs.
			this.FinishCurrentCell();
			this.FinishCurrentTable();
			TableCellColumnController prevCellColumnController = (TableCellColumnController)this.RowsController.ColumnController;
			this.RowsController.ColumnController = prevCellColumnController.Parent;
			this.currentCell = null;
			this.RowsController.CurrentColumn = prevCellColumnController.LastParentColumn;
			Rectangle rowBounds = this.RowsController.CurrentRow.Bounds;
			// Text after the table resumes at the offset of the last anchor in the list, the
			// highest row boundary reached.
			rowBounds.Y = this.Anchors[this.Anchors.Count - 1].VerticalOffset;
			this.RowsController.CurrentRow.Bounds = rowBounds;
			this.createdTableViewInfo = null;
			this.anchors = null;
		}
		void FinishCurrentTable() {
			int createdTableViewCount = createdTableViewInfo.Count;
			List<TableCellViewInfo> pendingCells = new List<TableCellViewInfo>();
			// Pieces are processed in creation order, so cells left pending by one piece are
			// continued in the next.
			for (int i = 0; i < createdTableViewCount; i++) {
				TableViewInfo currentViewInfo = createdTableViewInfo[i];
				currentViewInfo.Complete();
				ProcessPendingCells(currentViewInfo, pendingCells);
				AppendPendingCells(currentViewInfo, pendingCells);
			}
		}
		private void ProcessPendingCells(TableViewInfo tableViewInfo, List<TableCellViewInfo> pendingCells) {
			int pendingCellCount = pendingCells.Count;
			// The loop runs backwards so that RemoveAt does not shift the pending cells still to
			// be visited.
			for (int j = pendingCellCount - 1; j >= 0; j--) {
				TableCellViewInfo pendingCell = pendingCells[j];
				TableCellViewInfo newRowCellViewInfo = new TableCellViewInfo();
				newRowCellViewInfo.TopAnchor = new TopTableCellVerticalAnchor(tableViewInfo);
				newRowCellViewInfo.Left = pendingCell.Left;
				newRowCellViewInfo.Width = pendingCell.Width;
				// When the pending cell ends in this piece's column, the continuation takes its
				// real bottom and the pending cell is closed at its own piece's bottom. Otherwise
				// the continuation spans this whole piece and the cell stays pending.
				if (pendingCell.BottomAnchor.Column == tableViewInfo.Column) {
					newRowCellViewInfo.BottomAnchor = pendingCell.BottomAnchor;
					pendingCells.RemoveAt(j);
					pendingCell.BottomAnchor = new BottomTableCellVerticalAnchor(pendingCell.TopAnchor.TableViewInfo);
				}
				else {
					newRowCellViewInfo.BottomAnchor = new BottomTableCellVerticalAnchor(tableViewInfo);
				}
				tableViewInfo.Cells.Add(newRowCellViewInfo);
			}
		}
		void AppendPendingCells(TableViewInfo currentViewInfo, List<TableCellViewInfo> pendingCells) {
			int count = currentViewInfo.Cells.Count;
			for (int j = 0; j < count; j++) {
				TableCellViewInfo cell = currentViewInfo.Cells[j];
				// A cell whose top and bottom lie in different columns has not ended in its piece,
				// so it must be continued in the next one.
				if (cell.TopAnchor.Column != cell.BottomAnchor.Column)
					pendingCells.Add(cell);
			}
		}
		void ChangeCurrentCellInTheSameTable(TableCellNew newCell) {
			// Closes the old cell using its own row before currentCell is replaced.
			this.FinishCurrentCell();
			this.currentCell = newCell;
			Rectangle cellBounds = GetCellBounds(newCell);
			TableCellColumnController cellColumnController = (TableCellColumnController)this.RowsController.ColumnController;
			// The new cell's top is its row's anchor, which may lie in an earlier piece and column
			// than the one last used.
			TableCellVerticalAnchor anchor = GetAnchor(newCell.Table.Rows.IndexOf(newCell.Row));
			cellColumnController.StartNewCell(anchor.Column, cellBounds.Left, cellBounds.Top, cellBounds.Width);
			this.RowsController.CurrentColumn = cellColumnController.GetStartColumn();
			this.currentTableCellViewInfo = new TableCellViewInfo();
			this.currentTableViewInfo = anchor.TableViewInfo;
			this.currentTableViewInfo.Cells.Add(this.currentTableCellViewInfo);
			Rectangle rowBounds = this.RowsController.CurrentRow.Bounds;
			// Moves the first text row in the cell to the cell's top offset.
			rowBounds.Y = cellBounds.Top;
			this.RowsController.CurrentRow.Bounds = rowBounds;
			Rectangle parentPageAreaBounds = cellColumnController.ParentColumn.Bounds;
			cellBounds.Offset(parentPageAreaBounds.X, 0);
			this.currentTableCellViewInfo.Left = cellBounds.Left;
			this.currentTableCellViewInfo.Width = cellBounds.Width;
			this.currentTableCellViewInfo.TopAnchor = anchor;
			// The bottom starts at the cell's top, so an empty cell has zero height.
			this.currentCellBottom = this.currentTableCellViewInfo.TopAnchor.VerticalOffset;
		}
		void FinishCurrentCell() {
			// Index of the boundary below the current cell's row, which is the top of the next
			// row.
			int newRowIndex = this.CurrentCell.Table.Rows.IndexOf(this.CurrentCell.Row) + 1;
			TableCellVerticalAnchor currentCellAnchor = GetAnchor(newRowIndex);
			TableCellColumnController cellColumnController = (TableCellColumnController)this.RowsController.ColumnController;
			// The first cell to finish in a row creates the boundary below it at this cell's
			// bottom.
			if (currentCellAnchor == null) {
				this.SetAnchor(newRowIndex, this.currentTableViewInfo, this.currentCellBottom);
				currentCellAnchor = this.GetAnchor(newRowIndex);
			}
			else {
				TableCellVerticalAnchor tempCellAnchor = new TableCellVerticalAnchor(this.currentTableViewInfo, this.currentCellBottom);
				// Later cells in the row merge into the existing anchor through GetMaxAnchor. The
				// result is copied into the same anchor object, so cells already pointing to it
				// see the change.
				TableCellVerticalAnchor maxAnchor = cellColumnController.GetMaxAnchor(currentCellAnchor, tempCellAnchor);
				currentCellAnchor.TableViewInfo = maxAnchor.TableViewInfo;
				currentCellAnchor.VerticalOffset = maxAnchor.VerticalOffset;
			}
			this.currentTableCellViewInfo.BottomAnchor = currentCellAnchor;
		}
		Rectangle GetCellBounds(TableCellNew newCell) {
			Rectangle result = cellsBounds[newCell];
			// Y is the top anchor of the cell's row, so that anchor must already exist.
			result.Y = this.Anchors[newCell.Table.Rows.IndexOf(newCell.Row)].VerticalOffset;
			return result;
		}
		public void EndParagraph() {
			this.UpdateCurrentCellHeight();
		}
		internal void UpdateCurrentCellHeight() {
			if (this.CurrentCell == null)
				return;
			int index = this.CurrentCell.Table.Rows.IndexOf(this.CurrentCell.Row);
			// Keeps the largest bottom seen in the cell; for example, a bottom of 120 and a row
			// ending at 135 give 135.
			this.currentCellBottom = Math.Max(this.RowsController.CurrentRow.Bounds.Bottom, this.currentCellBottom);
		}
		internal static bool CanFitRowToColumn(int lastTextRowBottom, int columnBottom) {
			// A row ending exactly at the column bottom still fits: 200 <= 200 is true.
			return lastTextRowBottom <= columnBottom;
		}
		public void BeforeMoveRowToNextColumn() {
			if (this.CurrentCell == null)
				return;
			// Before text moves on, the current cell is closed at the bottom of the current piece.
			// The piece keeps at least the cell's bottom reached so far.
			this.currentTableCellViewInfo.BottomAnchor = new BottomTableCellVerticalAnchor(this.currentTableViewInfo);
			this.currentTableViewInfo.MinBottomVerticalOffset = Math.Max(this.currentTableViewInfo.MinBottomVerticalOffset, this.currentCellBottom);
		}
		public void AfterMoveRowToNextColumn() {
			if (this.CurrentCell == null)
				return;
			// The cell restarts in the new column.
			this.currentCellBottom = 0;
			TableCellColumnController cellColumnController = (TableCellColumnController)this.RowsController.ColumnController;
			// Reuses the first table piece already in the new parent column. Otherwise a new piece
			// is made and listed in createdTableViewInfo so that FinishCurrentTable completes it.
			if (cellColumnController.ParentColumn.Tables.Count > 0)
				this.currentTableViewInfo = cellColumnController.ParentColumn.Tables[0];
			else {
				this.currentTableViewInfo = new TableViewInfo(this.CurrentTable, cellColumnController.ParentColumn);
				this.createdTableViewInfo.Add(this.currentTableViewInfo);
				cellColumnController.ParentColumn.Tables.Add(this.currentTableViewInfo);
			}
			this.currentTableCellViewInfo = new TableCellViewInfo();
			this.currentTableViewInfo.Cells.Add(this.currentTableCellViewInfo);
			this.currentTableCellViewInfo.TopAnchor = new TopTableCellVerticalAnchor(this.currentTableViewInfo);
			Rectangle cellBounds = this.cellsBounds[this.CurrentCell];
			Rectangle parentPageAreaBounds = cellColumnController.ParentColumn.Bounds;
			// Same table-relative cell extent, shifted to the new parent column's left edge.
			cellBounds.Offset(parentPageAreaBounds.X, 0);
			this.currentTableCellViewInfo.Left = cellBounds.Left;
			this.currentTableCellViewInfo.Width = cellBounds.Width;
		}
		public void AfterMoveRowToNextPage() {
		}
		public void BeforeMoveRowToNextPage() {
		}
		/// <summary>
		/// Creates anchor if anchorIndex out of range.
		/// </summary>
		public void SetAnchor(int anchorIndex, TableViewInfo tableViewInfo, int verticalOffset) {
			if (anchorIndex >= this.Anchors.Count)
				this.Anchors.AddRange(new TableCellVerticalAnchor[anchorIndex - this.Anchors.Count + 1]);
			this.Anchors[anchorIndex] = new TableCellVerticalAnchor(tableViewInfo, verticalOffset);
		}
		/// <summary>
		/// Returns anchor and created empty anchors if anchorIndex out of range.
		/// </summary>
		public TableCellVerticalAnchor GetAnchor(int anchorIndex) {
			if (anchorIndex >= this.Anchors.Count)
				for (int i = this.Anchors.Count; i <= anchorIndex; i++)
					this.Anchors.AddRange(new TableCellVerticalAnchor[anchorIndex - this.Anchors.Count + 1]);
			// Slots added to reach the index are null, which FinishCurrentCell treats as a
			// boundary not yet created.
			return this.Anchors[anchorIndex];
		}
	}
}
