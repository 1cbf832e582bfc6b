/*
 * Walks a row's cells by index, starting before the first cell at -1. Next appends a new cell
 * whenever it would pass the end, so the row grows as the reader moves forward. Prev never goes
 * below 0.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class RtfTableCellIterator {
		Tables.RtfTableRow row;
		DocumentModel documentModel;
		int index = -1;
		public RtfTableCellIterator(DocumentModel documentModel, Tables.RtfTableRow row) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			Guard.ArgumentNotNull(row, "row");
			this.row = row;
		}
		#region Properties
		public Tables.RtfTableCell Current {
			get {
				if (index == -1)
					return null;
				return Cells[index];
			}
		}
		public Tables.RtfTableRow Row { get { return row; } }
		public bool IsOnStart { get { return index == 0; } }
		public bool IsOnEnd { get { return index == this.Row.Cells.Count - 1; } }
		internal int Index { get { return index; } }
		Tables.RtfTableCellCollection Cells { get { return row.Cells; } }
		#endregion
		public void Next() {
			// Example: on an empty row at -1, Next adds the first cell and lands on 0. With two
			// cells at index 1, it adds a third cell and lands on 2.
			if (index >= Cells.Count - 1)
				CreateCell();
			index++;
		}
		public void Prev() {
			if (index > 0)
				index--;
		}
		public void First() {
			index = 0;
		}
		public void Last() {
			index = Cells.Count - 1;
		}
		public void Reset() {
			index = -1;
		}
		public void CreateCell() {
			this.row.Cells.Add(new Tables.RtfTableCell(row, documentModel));
		}
	}
}
