/*
 * Holds a table's column grid as an ascending list of right border positions that starts at 0. It
 * maps positions to column indices, counts spans, shifts a row's borders to the right, merges
 * grids and drops repeated positions.
 */
#region using
using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using System.Diagnostics.CodeAnalysis;
using System.Collections;
#endregion
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	public class TableGrigController {
		List<int> columns;
		public TableGrigController(RtfTable table) {
			Guard.ArgumentNotNull(table, "table");
			RtfTableColumnsCalculator calculator = new RtfTableColumnsCalculator();
			columns = calculator.CalculateColumnsRightBorderPositions(table);
		}
		public TableGrigController(IEnumerable<int> columns) {
			this.columns = new List<int>(columns);
		}
		public List<int> Columns { get { return columns; } }
		/// <summary>
		/// LastIndexOf on the left and IndexOf on the right skip repeated positions, so zero-width
		/// columns are not counted. Example: [0, 100, 100, 200] with 100 and 200 gives 3 - 2 = 1.
		/// </summary>
		public int GetColumnSpan(int left, int right) {
			int leftIndex = Columns.LastIndexOf(left);
			int rightIndex = Columns.IndexOf(right);
			return rightIndex - leftIndex;
		}
		public int GetColumnIndex(int colValue) {
			// The list must be sorted. When the value is missing, the complement of the result is
			// the index where it would be inserted. Example: [0, 100, 200] and 150 give 2.
			int result = columns.BinarySearch(colValue);
			if (result >= 0)
				return result;
			return ~result;
		}
		public void ShiftTableGrid(RtfTableRow row, int increment) {
			int count = row.Cells.Count;
			int right;
			int columnIndex;
			ShiftRowOffset(row, increment, out columnIndex);
			for (int i = 0; i < count; i++) {
				RtfTableCell cell = row.Cells[i];
				if (cell.ColumnSpan > 1 && i > 0)
					ValidatePrevColumns(columnIndex, cell.ColumnSpan);
				int rightIndex = columnIndex + cell.ColumnSpan;
				right = Columns[rightIndex] + increment;
				if (Columns[rightIndex] < right)
					Columns[rightIndex] = right;
				columnIndex = rightIndex;
			}
		}
		void ShiftRowOffset(RtfTableRow row, int increment, out int offsetIndex) {
			offsetIndex = 0;
			if (row.Offset == 0)
				return;
			offsetIndex = Columns.IndexOf(row.Offset);
			Columns[offsetIndex] = Columns[offsetIndex] + increment;
			ValidatePrevColumns(offsetIndex, Columns.Count - offsetIndex);
		}
		/// <summary>
		/// Raises the following entries, up to count - 1 of them, to the value at columnIndex, and
		/// stops at the first entry that is already larger. This keeps the list non-decreasing
		/// after a shift.
		/// </summary>
		void ValidatePrevColumns(int columnIndex, int count) {
			int rightBorder = Columns[columnIndex];
			for (int i = 1; i < count; i++) {
				int rightIndex = columnIndex + i;
				if (Columns[rightIndex] > rightBorder)
					return;
				Columns[rightIndex] = rightBorder;
			}
		}
		/// <summary>
		/// Keeps 0 and drops each entry equal to the last kept one. Example: [0, 0, 100, 100, 200]
		/// becomes [0, 100, 200].
		/// </summary>
		public void RemoveDuplicateColumns() {
			List<int> actualColumns = new List<int>();
			actualColumns.Add(0);
			int currentColumn = 0;
			int length = Columns.Count;
			for (int i = 1; i < length; i++) {
				int item = Columns[i];
				if (item == currentColumn)
					continue;
				actualColumns.Add(item);
				currentColumn = item;
			}
			columns = actualColumns;
		}
		/// <summary>
		/// Takes the larger value at each index, then appends the tail of the longer list. Example:
		/// [0, 100, 200] and [0, 150] give [0, 150, 200].
		/// </summary>
		public void Merge(List<int> externalColumns) {
			List<int> mergedColumns = new List<int>();
			int index = 0;
			int columnsCount = Columns.Count;
			int externalColumnsCount = externalColumns.Count;
			int minColumnCount = Math.Min(columnsCount, externalColumnsCount);
			for (; index < minColumnCount; index++) {
				mergedColumns.Add(Math.Max(Columns[index], externalColumns[index]));
			}
			List<int> longestColumns = columnsCount > externalColumnsCount ? Columns : externalColumns;
			for (int i = index; i < longestColumns.Count; i++) {
				mergedColumns.Add(longestColumns[i]);
			}
			columns = mergedColumns;
		}
		/// <summary>
		/// Stores the given list itself, not a copy, so later edits through either reference are
		/// shared.
		/// </summary>
		public void ReplaceColumns(List<int> columns) {
			this.columns = columns;
		}
	}
}
