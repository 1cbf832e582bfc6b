/*
 * Undo/redo history items for table edits: each item stores the target row or table, plus indexes
 * and counts, in settable fields, and its RedoCore performs the edit while UndoCore reverses it.
 * Some items capture the state they need for undo only while redoing: the break-merge item saves
 * merge links, the delete item keeps the removed cell, and the horizontal-merge item saves the
 * original cells. For those items, redo must run before undo. Most items return without doing
 * anything when the document model is null. The two abstract bases only carry the row or table
 * that the concrete items act on.
 */
using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableRowHistoryItemBase
	public abstract class TableRowHistoryItemBase : HistoryItem {
		#region Fields
		TableRowCore row;
		#endregion
		#region Properties
		public TableRowCore Row {
			get { return row; }
			set { row = value; }
		}
		#endregion
	}
	#endregion
	#region TableHistoryItemBase
	public abstract class TableHistoryItemBase : HistoryItem {
		#region Fields
		TableCore table;
		#endregion
		#region Properties
		public TableCore Table {
			get { return table; }
			set { table = value; }
		}
				#endregion
	}
	#endregion
	#region ConvertParagraphsToTableHistoryItem
	public class ConvertParagraphsToTableHistoryItem : HistoryItem {
		#region Fields
		readonly ParagraphIndex firstParagraphIndex;
		readonly int rowCount;
		readonly int cellCount;
		#endregion
		public ConvertParagraphsToTableHistoryItem(ParagraphIndex firstParagraphIndex, int rowCount, int cellCount) {
			this.firstParagraphIndex = firstParagraphIndex;
			this.rowCount = rowCount;
			this.cellCount = cellCount;
		}
		#region Properties
		public ParagraphIndex FirstParagraphIndex { get { return firstParagraphIndex; } }
		public int RowCount { get { return rowCount; } }
		public int CellCount { get { return cellCount; } }
		public override HistoryOperation Operation {
			get { throw new Exception("The method or operation is not implemented."); }
		}
		#endregion
		protected override void UndoCore(DocumentModel documentModel) {
			// Finds the table again through the cell that holds the first converted paragraph, so
			// that paragraph must still be inside the converted table when undo runs.
			TableNew table = documentModel.PieceTable.Paragraphs[FirstParagraphIndex].GetCell().Table;
			documentModel.UndoConvertParagraphsToTableCore(table);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			// Rebuilds the table from the stored index and counts alone, so redo does not depend
			// on any table object that undo discarded.
			documentModel.ConvertParagraphsToTableCore(FirstParagraphIndex, RowCount, CellCount);
		}
	}
	#endregion
	#region BreakTableRowCellsMergeHistoryItem
	public class BreakTableRowCellsMergeHistoryItem : TableHistoryItemBase {
		#region Fields
		TableRowCore topRow;
		TableRowCore bottomRow;
		int startTopCellIndex;
		int startBottomCellIndex;
		/// <summary>
		/// Indexed like the row's cells; slots before the start index stay null, and so do cells
		/// that had no link.
		/// </summary>
		TableCellCore[] prevCells;
		TableCellCore[] nextCells;
		#endregion
		public override HistoryOperation Operation { get { return HistoryOperation.BreakTableRowCellsMerge; } }
		public TableRowCore TopRow { get { return topRow; } set { topRow = value; } }
		public TableRowCore BottomRow { get { return bottomRow; } set { bottomRow = value; } }
		public int StartTopCellIndex { get { return startTopCellIndex; } set { startTopCellIndex = value; } }
		public int StartBottomCellIndex { get { return startBottomCellIndex; } set { startBottomCellIndex = value; } }
		/// <summary>
		/// Relies on redo having filled prevCells and nextCells, and on both rows keeping the cell
		/// count they had at redo time, because the arrays are indexed by cell position.
		/// </summary>
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			RestoreVerticalMergeInformation();
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			// Saving has to come before the two break calls, because breaking clears the merge
			// links that undo needs to restore.
			SaveVerticalMergeInformation();
			Table.BreakTopMergeCore(TopRow, startTopCellIndex);
			Table.BreakBottomMergeCore(BottomRow, startBottomCellIndex);
		}
		/// <summary>
		/// Records, for each top-row cell from StartTopCellIndex on, the cell it was linked to
		/// above; for example, with 4 cells and start 2, only prevCells[2] and prevCells[3] are
		/// filled.
		/// </summary>
		void SaveTopVerticalMergeInformation() {
			if (TopRow == null)
				return;
			TableCellCoreCollection topCells = TopRow.Cells;
			int topCellCount = topCells.Count;
			prevCells = new TableCellCore[topCellCount];
			for (int i = StartTopCellIndex; i < topCellCount; i++)
				prevCells[i] = topCells[i].PrevCellInMergeGroup;
		}
		void SaveBottomVerticalMergeInformation() {
			if (BottomRow == null)
				return;
			TableCellCoreCollection bottomCells = BottomRow.Cells;
			int bottomCellCount = bottomCells.Count;
			nextCells = new TableCellCore[bottomCellCount];
			for (int i = StartBottomCellIndex; i < bottomCellCount; i++)
				nextCells[i] = bottomCells[i].NextCellInMergeGroup;
		}
		void SaveVerticalMergeInformation() {
			SaveTopVerticalMergeInformation();
			SaveBottomVerticalMergeInformation();
		}
		/// <summary>
		/// Sets the link in both directions, so a restored pair is consistent from either cell.
		/// </summary>
		static void MergeCells(TableCellCore firstCell, TableCellCore secondCell) {
			firstCell.NextCellInMergeGroup = secondCell;
			secondCell.PrevCellInMergeGroup = firstCell;
		}
		void RestoreTopVerticalMergeInformation() {
			if (TopRow == null)
				return;
			TableCellCoreCollection topCells = TopRow.Cells;
			int topCellCount = topCells.Count;
			// Null entries are skipped, so only cells that had a link before the break get
			// reconnected.
			for (int i = startTopCellIndex; i < topCellCount; i++) {
				TableCellCore prevCell = prevCells[i];
				if (prevCell != null)
					MergeCells(prevCell, topCells[i]);
			}
		}
		void RestoreBottomVerticalMergeInformation() {
			if (BottomRow == null)
				return;
			TableCellCoreCollection bottomCells = BottomRow.Cells;
			int bottomCellCount = bottomCells.Count;
			// Mirrors the top-row restore, but for the bottom row's links to the cells below it.
			for (int i = startBottomCellIndex; i < bottomCellCount; i++) {
				TableCellCore nextCell = nextCells[i];
				if (nextCell != null)
					MergeCells(bottomCells[i], nextCell);
			}
		}
		void RestoreVerticalMergeInformation() {
			RestoreTopVerticalMergeInformation();
			RestoreBottomVerticalMergeInformation();
		}
	}
	#endregion
	#region InsertTableRowCellHistoryItem
	public class InsertTableRowCellHistoryItem : TableRowHistoryItemBase {
		#region Fields
		TableCellCore cell;
		int cellIndex;
		#endregion
		public override HistoryOperation Operation { get { return HistoryOperation.InsertTableRowCell; } }
		public TableCellCore Cell { get { return cell; } set { cell = value; } }
		public int CellIndex { get { return cellIndex; } set { cellIndex = value; } }
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			// Removes whatever cell is now at CellIndex, so redo and undo must bracket each other
			// with no other change to the row's cells between them.
			Row.DeleteCellCore(CellIndex);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			Row.InsertCellCore(CellIndex, Cell);
		}
	}
	#endregion
	#region DeleteTableRowCellHistoryItem
	public class DeleteTableRowCellHistoryItem : TableRowHistoryItemBase {
		#region Fields
		TableCellCore cell;
		int cellIndex;
		#endregion
		public override HistoryOperation Operation { get { return HistoryOperation.DeleteTableRowCell; } }
		internal TableCellCore Cell { get { return cell; } }
		public int CellIndex { get { return cellIndex; } set { cellIndex = value; } }
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			Row.InsertCellCore(CellIndex, Cell);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			// Keeps the deleted cell instance, so undo reinserts the same object at the same
			// position rather than a new cell.
			cell = Row.DeleteCellCore(CellIndex);
		}
	}
	#endregion
	#region MergeTableCellsHorizontallyHistoryItem
	public class MergeTableCellsHorizontallyHistoryItem : TableRowHistoryItemBase {
		#region Fields
		int firstCellIndex;
		int cellCount;
		TableCellCoreCollection originalCells;
		#endregion
		public override HistoryOperation Operation { get { return HistoryOperation.MergeTableCellsHorizontally; } }
		public int FirstCellIndex { get { return firstCellIndex; } set { firstCellIndex = value; } }
		public int CellCount { get { return cellCount; } set { cellCount = value; } }
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			// Swaps the merged cell at FirstCellIndex for the cells saved during redo, which
			// brings back their original objects.
			Row.ReplaceCell(FirstCellIndex, originalCells);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			// A new collection is created on each redo, so repeated redo/undo cycles never
			// accumulate stale cells.
			originalCells = new TableCellCoreCollection();
			// Must run before the merge, because the merge replaces these cells; for example,
			// FirstCellIndex 1 and CellCount 3 saves cells 1, 2 and 3.
			SaveOriginalCells(Row);
			Row.MergeCellsHorizontallyCore(FirstCellIndex, CellCount);
		}
		void SaveOriginalCells(TableRowCore row) {
			int firstCellIndex = FirstCellIndex;
			for (int counter = 0; counter < CellCount; counter++) {
				this.originalCells.Add(row.Cells[firstCellIndex]);
				firstCellIndex++;
			}
		}
	}
	#endregion
	#region MergeTableCellsVerticallyHistoryItem
	public class MergeTableCellsVerticallyHistoryItem : TableHistoryItemBase {
		#region Fields
		int[] cellsIndexes;
		int firstRowIndex;
		int lastRowIndex;
		#endregion
		public override HistoryOperation Operation { get { return HistoryOperation.MergeTableCellsVertically; } }
		public int FirstRowIndex { get { return firstRowIndex; } set { firstRowIndex = value; } }
		public int LastRowIndex { get { return lastRowIndex; } set { lastRowIndex = value; } }
		/// <summary>
		/// Must be called before redo or undo, since both pass these indexes straight to the table.
		/// </summary>
		public void SetCellsIndexes(int[] val) {
			cellsIndexes = val;
		}
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			Table.UnmergeCellsVertically(cellsIndexes, firstRowIndex);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			Table.MergeCellsVerticallyCore(cellsIndexes, firstRowIndex);
		}
	}
	#endregion
	#region InsertTableRowHistoryItem
	public class InsertTableRowHistoryItem : TableRowHistoryItemBase {
		#region Fields
		/// <summary>
		/// Declares its own table even though the base class tracks a row; the row from the base
		/// class is the one inserted into this table.
		/// </summary>
		TableCore table;
		int rowIndex;
		#endregion
		public override HistoryOperation Operation { get { return HistoryOperation.InsertTableRow; } }
		public TableCore Table {
			get { return table; }
			set { table = value; }
		}
		public int RowIndex {
			get { return rowIndex; }
			set { rowIndex = value; }
		}
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			// Deletes by position, so undo removes the row that redo placed at RowIndex.
			Table.DeleteRowCore(RowIndex);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			Table.InsertRowCore(RowIndex, Row);
		}
	}
	#endregion
}
