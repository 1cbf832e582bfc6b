/*
 * Represents a table row that owns a list of TableCellCore cells, its row properties and a
 * TableLevelPropertyExceptions object. TableRowCoreCollection and TableRowCellCollection hook the
 * CollectionBase insert, remove and clear callbacks so that each row's Table and each cell's Row
 * follow the list holding them. Each cell-list change calls OnRowChanged, which passes on to the
 * table. The row also inserts, deletes, merges and replaces cells, and turns its cells and grid
 * settings into TableGridInterval entries.
 */
#region Using Directives
using System;
using System.Collections.Generic;


using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.Native;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	#region TableRowCore
	public class TableRowCore {
		TableCore table;
		DocumentModel documentModel;
		TableRowCellCollection cells;
		TableRowProperties properties;
		TableLevelPropertyExceptions tableLevelPropertyExceptions;
		internal TableRowCore(DocumentModel documentModel) {
			if (documentModel == null)
				Exceptions.ThrowArgumentException("documentModel", documentModel);
			this.documentModel = documentModel;
			this.cells = new TableRowCellCollection(this);
			this.properties = new TableRowProperties(documentModel);
			this.tableLevelPropertyExceptions = new TableLevelPropertyExceptions();
		}
		/// <summary>
		/// Rejects a cellCount of zero or less. The first cell goes in through Cells.Add, and the
		/// rest go through AddCellCore, which appends after checking that each cell is new.
		/// </summary>
		internal TableRowCore(DocumentModel documentModel, int cellCount)
			: this(documentModel) {
			if (cellCount <= 0)
				Exceptions.ThrowArgumentException("cellsCount", cellCount);
			this.cells.Add(new TableCellCore(documentModel));
			for (int i = 1; i < cellCount; i++) {
				this.AddCellCore(new TableCellCore(documentModel));
			}
		}
		internal TableCore Table {
			get { return table; }
			set { table = value; }
		}
		public TableRowCellCollection Cells { get { return cells; } }
		public TableRowProperties Properties { get { return properties; } }
		public TableLevelPropertyExceptions TableLevelPropertyExceptions { get { return tableLevelPropertyExceptions; } }
		/// <summary>
		/// Clamps an insertion index to 0..Count, so with 3 cells an index of 7 gives 3 and -2
		/// gives 0.
		/// </summary>
		internal int ValidateNewCellIndex(int index) {
			return Math.Max(0, Math.Min(index, Cells.Count));
		}
		/// <summary>
		/// Clamps to an existing position in 0..Count - 1, so with 3 cells an index of 7 gives 2;
		/// with no cells it returns 0.
		/// </summary>
		internal int ValidateExistingCellIndex(int index) {
			return Math.Max(0, Math.Min(index, Cells.Count - 1));
		}
		void ValidateNewCell(TableCellCore cell) {
			if (cell == null)
				Exceptions.ThrowArgumentException("cell", cell);
			if (Cells.Contains(cell))
				Exceptions.ThrowArgumentException("cell", cell);
		}
		/// <summary>
		/// Any index at or past Count appends, and AddCellCore relies on this by passing
		/// Int32.MaxValue.
		/// </summary>
		internal void InsertCellCore(int index, TableCellCore cell) {
			ValidateNewCell(cell);
			int count = this.Cells.Count;
			if (index >= count)
				Cells.Add(cell);
			else
				Cells.Insert(index, cell);
		}
		/// <summary>
		/// Refuses to remove a row's only remaining cell, so this method never leaves a row empty.
		/// </summary>
		internal TableCellCore DeleteCellCore(int index) {
			if (Cells.Count <= 1) 
				Exceptions.ThrowInternalException();
			TableCellCore result = Cells[index];
			Cells.RemoveAt(index);
			return result;
		}
		/// <summary>
		/// Replaces cellCount adjacent cells, starting at cellIndex, with one new cell whose
		/// ColumnSpan is their total; each removal shifts the next cell into cellIndex. Example:
		/// cells with spans 1, 2 and 1 and a cellCount of 3 become one cell with span 4.
		/// </summary>
		internal void MergeCellsHorizontallyCore(int cellIndex, int cellCount) {
			TableCellCore newCell = new TableCellCore(this.documentModel); 
			int mergedCellsWidth = 0;
			for (int i = 0; i < cellCount; i++) {
				mergedCellsWidth += Cells[cellIndex].Properties.ColumnSpan;
				Cells.RemoveAt(cellIndex); 
			}
			newCell.Properties.ColumnSpan = mergedCellsWidth;
			Cells.Insert(cellIndex, newCell);
		}
		/// <summary>
		/// Removes the cell at cellIndex and inserts the given cells there in order: replacing
		/// index 1 of A B C with X and Y gives A X Y C.
		/// </summary>
		internal void ReplaceCell(int cellIndex, TableCellCoreCollection cells) {
			Cells.RemoveAt(cellIndex); 
			int count = cells.Count;
			int insertPos = cellIndex;
			for (int i = 0; i < count; i++) {
				Cells.Insert(insertPos, cells[i]);
				insertPos++;
			}
		}
		internal void AddCellCore(TableCellCore cell) {
			this.InsertCellCore(Int32.MaxValue, cell);
		}
		internal bool ContainsVerticalMerge() {
			return ContainsVerticalMergeAfter(0);
		}
		/// <summary>
		/// Scans from cellIndex onward, that cell included, for any cell linked to another cell in
		/// a merge group.
		/// </summary>
		internal bool ContainsVerticalMergeAfter(int cellIndex) {
			int count = this.Cells.Count;
			for (int i = cellIndex; i < count; i++) {
				TableCellCore cell = this.Cells[i];
				if (cell.PrevCellInMergeGroup != null || cell.NextCellInMergeGroup != null)
					return true;
			}
			return false;
		}
		/// <summary>
		/// Intervals run left to right: an optional GridBefore interval using WidthBefore, then one
		/// interval per cell from its preferred width and ColumnSpan, then an optional GridAfter
		/// interval using WidthAfter.
		/// </summary>
		protected internal virtual List<TableGridInterval> CreateIntervals() {
			List<TableGridInterval> intervals = new List<TableGridInterval>();
			if (Properties.GridBefore > 0)
				intervals.Add(new TableGridInterval(Properties.WidthBefore.Value, Properties.GridBefore));
			ConvertToIntervals(intervals);
			if (Properties.GridAfter > 0)
				intervals.Add(new TableGridInterval(Properties.WidthAfter.Value, Properties.GridAfter));
			return intervals;
		}
		protected internal virtual void ConvertToIntervals(List<TableGridInterval> intervals) {
			int count = Cells.Count;
			for (int i = 0; i < count; i++) {
				intervals.Add(new TableGridInterval(Cells[i].Properties.PreferredWidth.Value, Cells[i].Properties.ColumnSpan));
			}
		}
		protected internal virtual void OnRowChanged() {
			if (Table != null)
				 Table.OnTableChanged();
		}
	}
	#endregion
	#region TableRowCoreCollection
	/// <summary>
	/// Rows added here get this collection's table as their Table, and rows that are removed or
	/// cleared get null.
	/// </summary>
	public class TableRowCoreCollection : System.Collections.CollectionBase {
		TableCore table;
		public TableRowCore this[int index] { get { return (TableRowCore)List[index]; } }
		public void CopyTo(TableRowCore[] array, int index) {
			System.Collections.ICollection temp = this;
			temp.CopyTo(array, index);
		}
		public int Add(TableRowCore row) {
			int index = this.IndexOf(row);
			if (index < 0)
				return this.List.Add(row);
			else
				return index;
		}
		public int IndexOf(TableRowCore row) {
			return this.List.IndexOf(row);
		}
		public bool Contains(TableRowCore row) {
			return this.List.Contains(row);
		}
		public void Remove(TableRowCore row) {
			int index = this.IndexOf(row);
			if (index >= 0)
				this.List.RemoveAt(index);
		}
		public void Insert(int index, TableRowCore row) {
			List.Insert(index, row);
		}
		public TableRowCoreCollection(TableCore table) {
			this.table = table;
		}
		TableCore Table { get { return table; } }
		protected override void OnInsertComplete(int index, object value) {
			TableRowCore row = (TableRowCore)value;
			row.Table = Table;
			base.OnInsertComplete(index, value);
		}
		protected override void OnRemoveComplete(int index, object value) {
			TableRowCore row = (TableRowCore)value;
			row.Table = null;
			base.OnRemoveComplete(index, value);
		}
		/// <summary>
		/// Back-references are cleared before the base clear runs, while the rows are still in the
		/// list to be visited.
		/// </summary>
		protected override void OnClear() {
			int count = this.Count;
			for (int i = 0; i < count; i++) {
				this[i].Table = null;
			}
			base.OnClear();
		}
	}
	#endregion
	#region TableRowCellCollection
	public class TableRowCellCollection : TableCellCoreCollection {
		TableRowCore row;
		public TableRowCellCollection(TableRowCore row) {
			if (row == null)
				Exceptions.ThrowArgumentNullException("row");
			this.row = row;
		}
		TableRowCore Row { get { return row; } }
		/// <summary>
		/// Inserting a cell attaches it to this row and raises the row change, and removing it
		/// detaches it in the same way.
		/// </summary>
		protected override void OnInsertComplete(int index, object value) {
			TableCellCore cell = (TableCellCore)value;
			cell.Row = this.Row;
			Row.OnRowChanged();
			base.OnInsertComplete(index, value);
		}
		protected override void OnRemoveComplete(int index, object value) {
			TableCellCore cell = (TableCellCore)value;
			cell.Row = null;
			Row.OnRowChanged();
			base.OnRemoveComplete(index, value);
		}
		/// <summary>
		/// Clearing detaches every cell and raises one row change for the whole list.
		/// </summary>
		protected override void OnClear() {
			int count = this.Count;
			for (int i = 0; i < count; i++) {
				this[i].Row = null;
			}
			Row.OnRowChanged();
			base.OnClear();
		}
		/// <summary>
		/// Setting an item by index raises the row change.
		/// </summary>
		protected override void OnSetComplete(int index, object oldValue, object newValue) {
			Row.OnRowChanged();
			base.OnSetComplete(index, oldValue, newValue);
		}
	}
	#endregion
}
