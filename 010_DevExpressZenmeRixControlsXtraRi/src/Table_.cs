/*
 * Wraps the core table model (TableCore, TableRowCore, TableCellCore) in thin objects that carry
 * out table edits. Each edit creates a history item, adds it to DocumentModel.History and then
 * executes it. Steps that need several items run between BeginTransaction and EndTransaction.
 * Table_ handles merging, cell insertion and deletion, and row insertion. TableRows, TableRow,
 * TableRowCells and TableCell are built fresh on each access and hold only references to core
 * objects. Borders gives one accessor per border side; left and right line-style changes also
 * update the neighbouring cells, and a comparer orders cell ranges by row position.
 */
using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using System.Drawing;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region Table
	/// <summary>
	/// Front object over a TableCore; ParentCell is whatever cell was passed in, and the
	/// one-argument constructor leaves it null.
	/// </summary>
	public class Table_ {
		#region Fields
		TableCore table;
		TableCell parentCell;
		#endregion
		public Table_(TableCore table, TableCell parentCell) {
			this.table = table;
			this.parentCell = parentCell;
		}
		public Table_(TableCore table)
			: this(table, (TableCell)null) {
		}
		#region Properties
		internal TableCore TableCore { get { return table; } }
		DocumentModel DocumentModel { get { return TableCore.DocumentModel; } }
		/// <summary>
		/// Each read builds a new TableRows, and its indexer builds new TableRow objects, so
		/// wrappers from separate reads are different instances over the same core rows.
		/// </summary>
		public TableRows Rows { get { return new TableRows(this); } }
		public TableCell ParentCell { get { return parentCell; } }
		#endregion
		/// <summary>
		/// Copies each range's FirstCellIndex in collection order; for ranges starting at cells 2,
		/// 2 and 1 the result is [2, 2, 1].
		/// </summary>
		static int[] GetMergedCellsIndexes(TableRowCellsRangeCollection ranges) {
			int count = ranges.Count;
			int[] result = new int[count];
			for (int i = 0; i < count; i++) {
				TableRowCellsRange range = ranges[i];
				result[i] = range.FirstCellIndex;
			}
			return result;
		}
		/// <summary>
		/// Expects at least one range, already ordered by row, because the first and last row
		/// indexes come from the first and last ranges; for sorted ranges on rows 3, 4 and 5 the
		/// item records rows 3 to 5 with one cell index per row.
		/// </summary>
		internal void MergeCellsVertically(TableRowCellsRangeCollection ranges) {
			int count = ranges.Count;
			int[] mergedCellsIndexes = GetMergedCellsIndexes(ranges);
			MergeTableCellsVerticallyHistoryItem historyItem = new MergeTableCellsVerticallyHistoryItem();
			TableRowCore lastRow = ranges[count - 1].Row;
			historyItem.FirstRowIndex = TableCore.Rows.IndexOf(ranges[0].Row);
			historyItem.LastRowIndex = TableCore.Rows.IndexOf(lastRow);
			historyItem.SetCellsIndexes(mergedCellsIndexes);
			historyItem.Table = TableCore;
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
		}
		/// <summary>
		/// Copies into a new collection before sorting, so the caller's collection keeps its order.
		/// </summary>
		TableRowCellsRangeCollection CreateSortedRowCellsRanges(TableRowCellsRangeCollection ranges) {
			
			TableRowCellsRangeCollection sortedRanges = new TableRowCellsRangeCollection();
			sortedRanges.AddRange(ranges);
			sortedRanges.Sort(new TableRowCellRangeRowsOrderComparer(TableCore));
			return sortedRanges;
		}
		/// <summary>
		/// The horizontal pass runs first so each row's range is merged starting at FirstCellIndex,
		/// the same index the vertical pass then records per row. Both passes share one
		/// transaction, and the finally block ends it even when a step throws.
		/// </summary>
		public void MergeCells(TableRowCellsRangeCollection ranges) {
			DocumentModel.History.BeginTransaction();
			try {
				TableRowCellsRangeCollection sortedRanges = CreateSortedRowCellsRanges(ranges);
				MergeCellsHorizontally(DocumentModel, sortedRanges);
				MergeCellsVertically(sortedRanges);
			}
			finally {
				DocumentModel.History.EndTransaction();
			}
		}
		/// <summary>
		/// Builds a temporary TableRow per range only to reach its merge method; ranges are handled
		/// in the sorted order given.
		/// </summary>
		static void MergeCellsHorizontally(DocumentModel documentModel, TableRowCellsRangeCollection ranges) {
			int count = ranges.Count;
			for (int i = 0; i < count; i++) {
				TableRowCellsRange range = ranges[i];
				TableRow row = new TableRow(documentModel, range.Row);
				row.MergeCellsHorizontally(range.FirstCellIndex, range.CellCount);
			}
		}
		/// <summary>
		/// Top and bottom row are the same row, so the break is limited to this row starting at
		/// startCellIndex.
		/// </summary>
		void BreakMerge(TableRowCore row, int startCellIndex) {
			BreakTableRowCellsMergeHistoryItem historyItem = new BreakTableRowCellsMergeHistoryItem();
			historyItem.Table = TableCore;
			historyItem.BottomRow = row;
			historyItem.TopRow = row;
			historyItem.StartTopCellIndex = startCellIndex;
			historyItem.StartBottomCellIndex = startCellIndex;
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
		}
		/// <summary>
		/// The row index is checked before the transaction starts, so a bad index throws without
		/// opening one. cellIndex reaches BreakMerge unclamped, while row.InsertCell clamps it into
		/// 0..Count.
		/// </summary>
		internal void InsertCell(int rowIndex, int cellIndex, TableCellCore newCell) {
			ValidateRowIndex(rowIndex);
			TableRow row = Rows[rowIndex];
			DocumentModel.History.BeginTransaction();
			try {
				BreakMerge(row.Row, cellIndex);
				row.InsertCell(cellIndex, newCell);
			}
			finally {
				DocumentModel.History.EndTransaction();
			}
		}
		/// <summary>
		/// Valid range is 0 to Count - 1; with three rows, rowIndex 3 or -1 throws.
		/// </summary>
		void ValidateRowIndex(int rowIndex) {
			if (rowIndex < 0 || rowIndex >= TableCore.Rows.Count)
				Exceptions.ThrowArgumentException("rowIndex", rowIndex);
		}
		/// <summary>
		/// The returned cell is read before deletion with the index clamped to the last cell; with
		/// four cells, cellIndex 10 returns the cell at index 3, and DeleteCell clamps the same
		/// way. BreakMerge still receives the raw cellIndex.
		/// </summary>
		internal TableCellCore DeleteCellShiftCellsLeft(int rowIndex, int cellIndex) {
			ValidateRowIndex(rowIndex);
			TableRowCore row = TableCore.Rows[rowIndex];
			TableCellCore result = row.Cells[row.ValidateExistingCellIndex(cellIndex)];
			DocumentModel.History.BeginTransaction();
			try {
				BreakMerge(row, cellIndex);
				TableRow tableRow = new TableRow(DocumentModel, row);
				tableRow.DeleteCell(cellIndex);
			}
			finally {
				DocumentModel.History.EndTransaction();
			}
			return result;
		}
		/// <summary>
		/// Needs rowIndex of at least 1, since the row above becomes BottomRow and the row at
		/// rowIndex becomes TopRow, both starting from cell 0.
		/// </summary>
		void BreakMergeBeforeInsert(int rowIndex) {
			BreakTableRowCellsMergeHistoryItem historyItem = new BreakTableRowCellsMergeHistoryItem();
			TableRowCoreCollection rows = table.Rows;
			historyItem.BottomRow = rows[rowIndex - 1];
			historyItem.TopRow = rows[rowIndex];
			historyItem.StartTopCellIndex = 0;
			historyItem.StartBottomCellIndex = 0;
			historyItem.Table = table;
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
		}
		/// <summary>
		/// The break runs only when a row exists both above and at rowIndex and that row has a
		/// vertical merge. Inserting at 0 or at Count skips it. The returned wrapper is read after
		/// the insert from whatever row now sits at rowIndex.
		/// </summary>
		public TableRow InsertNewRow(int rowIndex, int cellCount) {
			DocumentModel.History.BeginTransaction();
			try {
				TableRowCoreCollection rows = table.Rows;
				if (0 < rowIndex && rowIndex < rows.Count && rows[rowIndex].ContainsVerticalMerge())
					BreakMergeBeforeInsert(rowIndex);
				TableRowCore row = new TableRowCore(DocumentModel, cellCount);
				InsertTableRowHistoryItem historyItem = new InsertTableRowHistoryItem();
				historyItem.RowIndex = rowIndex;
				historyItem.Row = row;
				historyItem.Table = TableCore;
				DocumentModel.History.Add(historyItem);
				historyItem.Execute(DocumentModel);
			}
			finally {
				DocumentModel.History.EndTransaction();
			}
			return Rows[rowIndex];
		}
	}
	#endregion
	public class TableCollection : List<TableNew> {
	}
	/// <summary>
	/// First and Last return null for an empty collection instead of throwing.
	/// </summary>
	public class TableCollection_ : List<Table_> {
		public Table_ First { get { return Count > 0 ? this[0] : null; } }
		public Table_ Last { get { return Count > 0 ? this[Count - 1] : null; } }
	}
	#region TableRows
	/// <summary>
	/// Live view: Count and the indexer read the core row collection on every call, so rows added
	/// or removed later show up at once.
	/// </summary>
	public class TableRows {
		#region Fields
		Table_ table;
		#endregion
		internal TableRows(Table_ table) {
			this.table = table;
		}
		#region Properties
		public TableRow this[int index] { get { return new TableRow(table.TableCore.DocumentModel, table.TableCore.Rows[index]); } }
		public int Count { get { return table.TableCore.Rows.Count; } }
		#endregion
	}
	#endregion
	#region TableRow
	/// <summary>
	/// Pairs a core row with the DocumentModel whose history records every change made through this
	/// wrapper.
	/// </summary>
	public class TableRow {
		#region Fields
		TableRowCore row;
		DocumentModel documentModel;
		#endregion
		public TableRow(DocumentModel documentModel, TableRowCore row) {
			this.row = row;
			this.documentModel = documentModel;
		}
		#region Properties
		DocumentModel DocumentModel { get { return documentModel; } }
		internal TableRowCore Row { get { return row; } }
		public TableRowCells Cells { get { return new TableRowCells(this); } }
		#endregion
		/// <summary>
		/// Does nothing unless the row holds a vertical merge; otherwise it breaks merging within
		/// this row only, from cell 0.
		/// </summary>
		void BreakMergeInRow() {
			if (row.ContainsVerticalMerge()) {
				BreakTableRowCellsMergeHistoryItem historyItem = new BreakTableRowCellsMergeHistoryItem();
				historyItem.Table = row.Table;
				historyItem.TopRow = row;
				historyItem.BottomRow = row;
				historyItem.StartTopCellIndex = 0;
				historyItem.StartBottomCellIndex = 0;
				DocumentModel.History.Add(historyItem);
				historyItem.Execute(DocumentModel);
			}
		}
		/// <summary>
		/// The index is clamped before it is recorded; with three cells, 7 becomes 3 (append) and
		/// -2 becomes 0.
		/// </summary>
		internal void InsertCell(int index, TableCellCore cell) {
			index = ValidateNewCellIndex(index);
			InsertTableRowCellHistoryItem historyItem = new InsertTableRowCellHistoryItem();
			historyItem.Cell = cell;
			historyItem.Row = this.Row;
			historyItem.CellIndex = index;
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
		}
		internal int ValidateNewCellIndex(int index) {
			return Math.Max(0, Math.Min(index, this.Row.Cells.Count));
		}
		/// <summary>
		/// Int32.MaxValue clamps to the current cell count, so the cell always goes at the end.
		/// </summary>
		internal void AddCell(TableCellCore cell) {
			InsertCell(Int32.MaxValue, cell);
		}
		/// <summary>
		/// The removed cell is read back from the history item after Execute, so the item supplies
		/// the return value rather than the row.
		/// </summary>
		internal TableCellCore DeleteCell(int index) {
			index = ValidateExistingCellIndex(index);
			DeleteTableRowCellHistoryItem historyItem = new DeleteTableRowCellHistoryItem();
			historyItem.Row = this.Row;
			historyItem.CellIndex = index;
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
			return historyItem.Cell;
		}
		/// <summary>
		/// Clamps into 0..Count - 1; with four cells, 9 becomes 3. For an empty row Max(0, -1)
		/// yields 0.
		/// </summary>
		internal int ValidateExistingCellIndex(int index) {
			return Math.Max(0, Math.Min(index, this.Row.Cells.Count - 1));
		}
		/// <summary>
		/// Indexes are passed on as given, without clamping.
		/// </summary>
		internal void MergeCellsHorizontally(int firstCellIndex, int cellCount) {
			MergeTableCellsHorizontallyHistoryItem historyItem = new MergeTableCellsHorizontallyHistoryItem();
			historyItem.Row = this.Row;
			historyItem.FirstCellIndex = firstCellIndex;
			historyItem.CellCount = cellCount;
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(documentModel);
		}
	}
	#endregion
	#region TableRowCells
	public class TableRowCells {
		#region Fields
		TableRow row;
		#endregion
		internal TableRowCells(TableRow row) {
			this.row = row;
		}
		#region Properties
		public TableCell this[int index] { get { return GetCellByIndex(index); } }
		public int Count { get { return row.Row.Cells.Count; } }
		#endregion
		/// <summary>
		/// Walks PrevCellInMergeGroup back to the head of the merge group, so any cell of a merged
		/// group yields the head. The wrapper still receives this row even when the head belongs to
		/// another row; CellIndex reads cell.Row, not that wrapper.
		/// </summary>
		TableCell GetCellByIndex(int index) {
			TableCellCore cell = row.Row.Cells[index];
			for (; cell.PrevCellInMergeGroup != null; cell = cell.PrevCellInMergeGroup) { }
			return new TableCell(row, cell);
		}
	}
	#endregion
	#region TableCell
	/// <summary>
	/// Wraps one core cell; its Borders object is built once in the constructor and lives as long
	/// as the wrapper.
	/// </summary>
	public class TableCell {
		#region Fields
		TableCellCore cell;
		TableRow row;
		#region Borders
		Borders borders;
		#endregion
		/// <summary>
		/// Both paragraph indexes stay at -1 until something assigns them.
		/// </summary>
		int firstParagraphIndex = -1;
		int lastParagraphIndex = -1;
		#endregion
		public TableCell(TableRow row, TableCellCore cell) {
			this.cell = cell;
			this.row = row;
			this.borders = new Borders(this);
		}
		#region Properties
		internal TableCellCore Cell { get { return cell; } }
		/// <summary>
		/// Recomputed by IndexOf on each read, searching the core cell's own row.
		/// </summary>
		int CellIndex { get { return cell.Row.Cells.IndexOf(cell); } }
		internal DocumentModel DocumentModel { get { return cell.DocumentModel; } }
		#region Borders
		public Borders Borders { get { return borders; } }
		#endregion
		#region FirstParagraphIndex
		internal int FirstParagraphIndex {
			get { return firstParagraphIndex; }
			set { firstParagraphIndex = value; }
		}
		#endregion
		#region LastParagraphIndex
		internal int LastParagraphIndex {
			get { return lastParagraphIndex; }
			set { lastParagraphIndex = value; }
		}
		#endregion
		#endregion
		/// <summary>
		/// Both start indexes are shifted by one so the break begins after the given cells; passing
		/// 2 and 2 records 3 and 3.
		/// </summary>
		void BreakMergeAfter(TableRowCore topRow, TableRowCore bottomRow, int startTopCellIndex, int startBottomCellIndex) {
			BreakTableRowCellsMergeHistoryItem historyItem = new BreakTableRowCellsMergeHistoryItem();
			historyItem.Table = topRow.Table;
			historyItem.TopRow = topRow;
			historyItem.BottomRow = bottomRow;
			historyItem.StartTopCellIndex = startTopCellIndex + 1;
			historyItem.StartBottomCellIndex = startBottomCellIndex + 1;
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
		}
	}
	#endregion
	#region Borders
	/// <summary>
	/// Holds one accessor per BorderSide for a single cell, built once in the constructor.
	/// </summary>
	public class Borders {
		#region Fields
		TableCell cell;
		BorderSideFormattingTableCellAccessor[] accessors;
		#endregion
		#region Ctor
		public Borders(TableCell cell) {
			// The check comes before CreateAccessors because every accessor keeps the cell
			// reference.
			if (cell == null)
				Exceptions.ThrowArgumentException("cell", cell);
			this.cell = cell;
			this.accessors = CreateAccessors();
		}
		#endregion
		#region Properties
		/// <summary>
		/// Casts the side to int to index the array, which matches only while BorderSide values run
		/// 0 to 7 in the order CreateAccessors builds them.
		/// </summary>
		public BorderSideFormattingTableCellAccessor this[BorderSide index] { get { return accessors[(int)index]; } }
		#endregion
		/// <summary>
		/// Eight matches the cases handled by Create; each i is cast to BorderSide, and a value
		/// Create doesn't handle reaches ThrowInternalException.
		/// </summary>
		BorderSideFormattingTableCellAccessor[] CreateAccessors() {
			int count = 8;
			BorderSideFormattingTableCellAccessor[] result = new BorderSideFormattingTableCellAccessor[count];
			for (int i = 0; i < count; i++)
				result[i] = BorderSideFormattingTableCellAccessor.Create(cell, (BorderSide)i);
			return result;
		}
	}
	#endregion
	#region BorderSideFormattingTableCellAccessor (abstract class)
	/// <summary>
	/// Each subclass fixes the side it edits; LineStyle, LineWidth and Color read from the core
	/// cell's borders and write through history items.
	/// </summary>
	public abstract class BorderSideFormattingTableCellAccessor {
		#region Fields
		TableCell cell;
		#endregion
		protected internal abstract BorderSide BorderSide { get; }
		/// <summary>
		/// Maps each side to its subclass; the final return null is reached only if
		/// ThrowInternalException returns.
		/// </summary>
		public static BorderSideFormattingTableCellAccessor Create(TableCell cell, BorderSide borderSide) {
			switch (borderSide) {
				case BorderSide.Left:
					return new BorderSideFormattingTableCellLeftAccessor(cell);
				case BorderSide.Right:
					return new BorderSideFormattingTableCellRightAccessor(cell);
				case BorderSide.Top:
					return new BorderSideFormattingTableCellTopAccessor(cell);
				case BorderSide.Bottom:
					return new BorderSideFormattingTableCellBottomAccessor(cell);
				case BorderSide.Vertical:
					return new BorderSideFormattingTableCellVerticalAccessor(cell);
				case BorderSide.Horizontal:
					return new BorderSideFormattingTableCellHorizontalAccessor(cell);
				case BorderSide.DiagonalUp:
					return new BorderSideFormattingTableCellDiagonalUpAccessor(cell);
				case BorderSide.DiagonalDown:
					return new BorderSideFormattingTableCellDiagonalDownAccessor(cell);
			}
			Exceptions.ThrowInternalException();
			return null;
		}
		protected BorderSideFormattingTableCellAccessor(TableCell cell) {
			this.cell = cell;
		}
		#region Properties
		/// <summary>
		/// The base throws, but only SetLineStyleToAdjacentCells reads this, and that runs only
		/// when FindAdjacentCells returns non-null. The base returns null, so subclasses that don't
		/// override FindAdjacentCells never reach this getter.
		/// </summary>
		protected virtual BorderSide AdjacentSide { get { Exceptions.ThrowInternalException(); return BorderSide; } }
		protected TableCellCore CellCore { get { return cell.Cell; } }
		BordersCore CellCoreBorders { get { return CellCore.Borders; } }
		DocumentModel DocumentModel { get { return cell.DocumentModel; } }
		public BorderLineStyle LineStyle { get { return CellCoreBorders[BorderSide].LineStyle; } set { SetLineStyle(value); } }
		public int LineWidth { get { return CellCoreBorders[BorderSide].LineWidth; } set { SetLineWidth(value); } }
		public Color Color { get { return CellCoreBorders[BorderSide].Color; } set { SetColor(value); } }
		#endregion
		/// <summary>
		/// Adds one history item per neighbour, each on the opposite side; for a left accessor
		/// every neighbour gets its Right line style changed.
		/// </summary>
		void SetLineStyleToAdjacentCells(TableCellCoreCollection adjacentCells, BorderLineStyle lineStyle) {
			int count = adjacentCells.Count;
			for (int i = 0; i < count; i++) {
				ModifyBorderLineStyleHistoryItem historyItem = new ModifyBorderLineStyleHistoryItem();
				historyItem.BorderSide = AdjacentSide;
				historyItem.Cell = adjacentCells[i];
				historyItem.LineStyle = lineStyle;
				DocumentModel.History.Add(historyItem);
				historyItem.Execute(DocumentModel);
			}
		}
		protected virtual TableCellCoreCollection FindAdjacentCells() {
			return null;
		}
		/// <summary>
		/// Neighbours are updated before this cell, and all items share one transaction ended in
		/// finally. Only line style spreads to neighbours.
		/// </summary>
		void SetLineStyle(BorderLineStyle lineStyle) {
			DocumentModel.History.BeginTransaction();
			try {
				TableCellCoreCollection adjacentCells = FindAdjacentCells();
				if (adjacentCells != null)
					SetLineStyleToAdjacentCells(adjacentCells, lineStyle);
				ModifyBorderLineStyleHistoryItem historyItem = new ModifyBorderLineStyleHistoryItem();
				historyItem.BorderSide = this.BorderSide;
				historyItem.Cell = CellCore;
				historyItem.LineStyle = lineStyle;
				DocumentModel.History.Add(historyItem);
				historyItem.Execute(DocumentModel);
			}
			finally {
				DocumentModel.History.EndTransaction();
			}
		}
		/// <summary>
		/// Changes only this cell's side, as a single history item with no transaction; SetColor
		/// below works the same way.
		/// </summary>
		void SetLineWidth(int lineWidth) {
			ModifyBorderLineWidthHistoryItem historyItem = new ModifyBorderLineWidthHistoryItem();
			historyItem.BorderSide = BorderSide;
			historyItem.Cell = CellCore;
			historyItem.LineWidth = lineWidth;
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
		}
		void SetColor(Color color) {
			ModifyBorderColorHistoryItem historyItem = new ModifyBorderColorHistoryItem();
			historyItem.BorderSide = BorderSide;
			historyItem.Cell = CellCore;
			historyItem.Color = color;
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
		}
	}
	#endregion
	#region BorderSideFormattingTableCellLeftAccessor
	/// <summary>
	/// Left border; neighbours keep the matching Right side in step.
	/// </summary>
	public class BorderSideFormattingTableCellLeftAccessor : BorderSideFormattingTableCellAccessor {
		public BorderSideFormattingTableCellLeftAccessor(TableCell cell)
			: base(cell) {
		}
		protected internal override BorderSide BorderSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Left; } }
		protected override BorderSide AdjacentSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Right; } }
		/// <summary>
		/// Follows NextCellInMergeGroup from this cell and, for each group member, adds the cell
		/// just before it in its own row; members in the first column add nothing. A group spanning
		/// three rows at index 1 yields the index-0 cell of each row, and the result is never null,
		/// only possibly empty.
		/// </summary>
		protected override TableCellCoreCollection FindAdjacentCells() {
			TableCellCoreCollection result = new TableCellCoreCollection();
			for (TableCellCore cell = CellCore; cell != null; cell = cell.NextCellInMergeGroup) {
				TableCellCoreCollection cells = cell.Row.Cells;
				int prevCellIndex = cells.IndexOf(cell) - 1;
				if (prevCellIndex >= 0)
					result.Add(cells[prevCellIndex]);
			}
			return result;
		}
	}
	#endregion
	#region BorderSideFormattingTableCellRightAccessor
	/// <summary>
	/// Right border; neighbours keep the matching Left side in step.
	/// </summary>
	public class BorderSideFormattingTableCellRightAccessor : BorderSideFormattingTableCellAccessor {
		public BorderSideFormattingTableCellRightAccessor(TableCell cell)
			: base(cell) {
		}
		protected internal override BorderSide BorderSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Right; } }
		protected override BorderSide AdjacentSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Left; } }
		/// <summary>
		/// Mirror of the left search: adds the cell just after each group member in its row,
		/// skipping members that are the last cell.
		/// </summary>
		protected override TableCellCoreCollection FindAdjacentCells() {
			TableCellCoreCollection result = new TableCellCoreCollection();
			for (TableCellCore cell = CellCore; cell != null; cell = cell.NextCellInMergeGroup) {
				TableCellCoreCollection cells = cell.Row.Cells;
				int prevCellIndex = cells.IndexOf(cell) + 1;
				if (prevCellIndex < cells.Count)
					result.Add(cells[prevCellIndex]);
			}
			return result;
		}
	}
	#endregion
	#region BorderSideFormattingTableCellTopAccessor
	/// <summary>
	/// Top border, paired with Bottom as its adjacent side.
	/// </summary>
	public class BorderSideFormattingTableCellTopAccessor : BorderSideFormattingTableCellAccessor {
		public BorderSideFormattingTableCellTopAccessor(TableCell cell)
			: base(cell) {
		}
		protected internal override BorderSide BorderSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Top; } }
		protected override BorderSide AdjacentSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Bottom; } }
		protected override TableCellCoreCollection FindAdjacentCells() {
			TableRowCore prevRow = CellCore.Row;
			TableCore table = prevRow.Table;
			int prevRowIndex = table.Rows.IndexOf(prevRow) - 1;
			if (prevRowIndex < 0)
				return null;
			return null;
		}
	}
	#endregion
	#region BorderSideFormattingTableCellBottomAccessor
	/// <summary>
	/// Bottom border, paired with Top as its adjacent side.
	/// </summary>
	public class BorderSideFormattingTableCellBottomAccessor : BorderSideFormattingTableCellAccessor {
		public BorderSideFormattingTableCellBottomAccessor(TableCell cell)
			: base(cell) {
		}
		protected internal override BorderSide BorderSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Bottom; } }
		protected override BorderSide AdjacentSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Top; } }
		protected override TableCellCoreCollection FindAdjacentCells() {
			TableRowCore prevRow = CellCore.Row;
			TableCore table = prevRow.Table;
			int prevRowIndex = table.Rows.IndexOf(prevRow) + 1;
			if (prevRowIndex >= table.Rows.Count)
				return null;
			return null;
		}
	}
	#endregion
	#region BorderSideFormattingTableCellVerticalAccessor
	/// <summary>
	/// Sets no AdjacentSide and no neighbour search, so line style changes reach only this cell;
	/// the horizontal and diagonal accessors below behave the same way.
	/// </summary>
	public class BorderSideFormattingTableCellVerticalAccessor : BorderSideFormattingTableCellAccessor {
		public BorderSideFormattingTableCellVerticalAccessor(TableCell cell)
			: base(cell) {
		}
		protected internal override BorderSide BorderSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Vertical; } }
	}
	#endregion
	#region BorderSideFormattingTableCellHorizontalAccessor
	public class BorderSideFormattingTableCellHorizontalAccessor : BorderSideFormattingTableCellAccessor {
		public BorderSideFormattingTableCellHorizontalAccessor(TableCell cell)
			: base(cell) {
		}
		protected internal override BorderSide BorderSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.Horizontal; } }
	}
	#endregion
	#region BorderSideFormattingTableCellDiagonalUpAccessor
	public class BorderSideFormattingTableCellDiagonalUpAccessor : BorderSideFormattingTableCellAccessor {
		public BorderSideFormattingTableCellDiagonalUpAccessor(TableCell cell)
			: base(cell) {
		}
		protected internal override BorderSide BorderSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.DiagonalUp; } }
	}
	#endregion
	#region BorderSideFormattingTableCellDiagonalDownAccessor
	public class BorderSideFormattingTableCellDiagonalDownAccessor : BorderSideFormattingTableCellAccessor {
		public BorderSideFormattingTableCellDiagonalDownAccessor(TableCell cell)
			: base(cell) {
		}
		protected internal override BorderSide BorderSide { get { return DevExpress.ZenmeRix.Controls.XtraRichTextEdit.BorderSide.DiagonalDown; } }
	}
	#endregion
}

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	#region TableRowCellRangeRowsOrderComparer
	/// <summary>
	/// Orders ranges by the position of their rows in the table's row collection, so a range on row
	/// 1 sorts before one on row 4.
	/// </summary>
	public class TableRowCellRangeRowsOrderComparer : System.Collections.IComparer {
		TableRowCoreCollection rows;
		public TableRowCellRangeRowsOrderComparer(TableCore table) {
			this.rows = table.Rows;
		}
		public int Compare(object x, object y) {
			TableRowCellsRange firstRange = (TableRowCellsRange)x;
			TableRowCellsRange secondRange = (TableRowCellsRange)y;
			// Casts both arguments to TableRowCellsRange, so any other object type throws.
			return System.Collections.Comparer.Default.Compare(rows.IndexOf(firstRange.Row), rows.IndexOf(secondRange.Row));
		}
	}
	#endregion
}
