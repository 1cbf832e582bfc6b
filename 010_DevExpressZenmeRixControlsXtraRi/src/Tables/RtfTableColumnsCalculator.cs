/*
 * Builds a table's column grid: the sorted set of right border positions, without repeats,
 * measured from the table indent across all rows. It starts from 0 and merges in each row's
 * positions in turn. The list accumulates across calls, so each table needs a new calculator.
 */
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	public class RtfTableColumnsCalculator {
		#region fields
		internal List<int> positions;
		#endregion
		#region constructors
		public RtfTableColumnsCalculator() {
			this.positions = new List<int>();
		}
		#endregion
		public List<int> CalculateColumnsRightBorderPositions(RtfTable table) {
			if (table == null)
				Exceptions.ThrowArgumentNullException("table");
			int rowsCount = table.Rows.Count;
			if (rowsCount == 0)
				Exceptions.ThrowArgumentException("table.Rows.Count", rowsCount);
			positions.Add(0);
			for (int i = 0; i < rowsCount; i++) {
				AddRow(table.Rows[i]);
			}
			return positions;
		}
		/// <summary>
		/// Merges two ascending lists into one and adds a value found in both only once. Example:
		/// grid [0, 100, 200] and row [150, 200] give [0, 100, 150, 200].
		/// </summary>
		public virtual void AddRow(RtfTableRow row) {
			List<int> combinedBorders = new List<int>();
			List<int> cellBorderPositions = GetCellRightBorderPositions(row);
			int i = 0;
			int cellCnt = cellBorderPositions.Count;
			int j = 0;
			int posCnt = positions.Count;
			while ((i < cellCnt) && (j < posCnt)) {
				if (cellBorderPositions[i] <= positions[j]) {
					combinedBorders.Add(cellBorderPositions[i]);
					if (cellBorderPositions[i] == positions[j])
						j++;
					i++;
					continue;
				}
				else {
					combinedBorders.Add(positions[j]);
					j++;
				}
			}
			if (i < cellCnt)
				AppendResult(combinedBorders, cellBorderPositions, i);
			else if (j < posCnt)
				AppendResult(combinedBorders, positions, j);
			this.positions = combinedBorders;
		}
		protected internal virtual void AppendResult(List<int> result, List<int> source, int startIndex) {
			int count = source.Count;
			for (int j = startIndex; j < count; j++) {
				result.Add(source[j]);
			}
		}
		/// <summary>
		/// Example: indent 100, offset 0, and cells ending at 600 and 1100 give [500, 1000]. A
		/// positive offset is placed first.
		/// </summary>
		protected internal virtual List<int> GetCellRightBorderPositions(RtfTableRow row) {
			List<int> result = new List<int>();
			if (row.Offset > 0)
				result.Add(row.Offset);
			int tableInd = row.Table.Properties.TableIndent.Value;
			int cellsCount = row.Cells.Count;
			for (int i = 0; i < cellsCount; i++) {
				result.Add(row.Cells[i].Right - tableInd);
			}
			return result;
		}
	}
}
