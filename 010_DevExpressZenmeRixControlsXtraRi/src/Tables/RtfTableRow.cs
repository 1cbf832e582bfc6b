/*
 * Row as read from RTF: its cells, its properties, its floating position, its left edge and its
 * offset from the table indent.
 */
using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	public class RtfTableRow {
		int index = -1;
		RtfTableCellCollection cells;
		int offset;
		int left;
		TableRowProperties rowProperties;
		RtfTable table;
		TableFloatingPosition floatingPosition;
		public RtfTableRow(RtfTable table, DocumentModel documentModel) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			rowProperties = new TableRowProperties(documentModel);
			this.table = table;
			cells = new RtfTableCellCollection();
			floatingPosition = new TableFloatingPosition(documentModel, null);
		}
		public TableRowProperties Properties { get { return rowProperties; } }
		public RtfTableCellCollection Cells { get { return cells; } }
		public int Left { get { return left; } set { left = value; } }
		public RtfTable Table { get { return table; } set { table = value; } }
		public TableFloatingPosition FloatingPosition { get { return floatingPosition; } }
		internal int Offset { get { return offset; } set { offset = value; } }
		internal int Index { get { return index; } set { index = value; } }
		/// <summary>
		/// Right border of the last cell, or 0 for a row with no cells.
		/// </summary>
		internal int Right {
			get {
				int count = Cells.Count;
				if (count > 0)
					return Cells[count - 1].Right;
				return 0;
			}
		}
		/// <summary>
		/// Moves the offset and every cell border by the same amount, so cell widths stay the same.
		/// Example: offset 0 and cell rights 500 and 1000, shifted by 50, give 50, 550 and 1050.
		/// </summary>
		public void ShiftToRight(int increment) {
			Offset += increment;
			int count = Cells.Count;
			for (int i = 0; i < count; i++) {
				RtfTableCell rtfCell = Cells[i];
				rtfCell.Right += increment;
			}
		}
		/// <summary>
		/// The copy gets its own properties but shares the same cell objects, so editing a cell
		/// through either row affects both. The copy gets a new floating position rather than this
		/// one.
		/// </summary>
		public RtfTableRow Copy() {
			RtfTableRow row = new RtfTableRow(Table, Properties.DocumentModel);
			row.Properties.CopyFrom(Properties);
			row.Cells.AddRange(Cells);
			row.Offset = Offset;
			row.Left = Left;
			row.Index = Index;
			return row;
		}
	}
}
