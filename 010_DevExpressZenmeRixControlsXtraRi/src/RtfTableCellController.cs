/*
 * Tracks the cell currently being filled during RTF table import by keeping a cell iterator over
 * the row controller's current row. The constructor subscribes to CurrentRowChanged, so a new
 * iterator is built each time a different, non-null row becomes current. Until that happens the
 * iterator is null and CurrentCell returns null. Paragraph ranges are recorded on the current cell
 * and on every enclosing cell up the ParentCell chain, so an outer cell's range grows to cover the
 * paragraphs of the tables nested inside it.
 */
using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region RtfTableCellController
	public class RtfTableCellController {
		/// <summary>
		/// Marks a cell whose start paragraph has not been set yet. SetParagraphIndexesToCell sets
		/// the start only while the cell still holds this value.
		/// </summary>
		readonly ParagraphIndex InvalidParagraphIndex = new ParagraphIndex(-1);
		#region Fields
		RtfTableCellIterator iterator;
		RtfTableRowController rowController;
		DocumentModel documentModel;
		#endregion
		#region Initialize
		public RtfTableCellController(DocumentModel documentModel, RtfTableRowController rowController) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			Guard.ArgumentNotNull(rowController, "rowController");
			this.rowController = rowController;
			this.rowController.CurrentRowChanged += new EventHandler(OnCurrentRowChanged);
		}
		#endregion
		#region Properties
		public Tables.RtfTableCell CurrentCell {
			get {
				if (Iterator == null)
					return null;
				return Iterator.Current;
			}
		}
		internal int CurrentCellIndex { get { return Iterator.Index; } }
		RtfTableRowController RowController { get { return rowController; } }
		DocumentModel DocumentModel { get { return documentModel; } }
		RtfTableCellIterator Iterator { get { return iterator; } }
		#endregion
		public void MoveCurrentCellToNext() {
			Iterator.Next();
		}
		public void MoveCurrentCellToFirst() {
			Iterator.First();
		}
		public void MoveCurrentCellToLast() {
			MoveToLastFullCell();
		}
		public void ClearCurrentCell() {
			Iterator.Reset();
		}
		/// <summary>
		/// Climbs from the current table's parent cell through each enclosing table and returns the
		/// outermost cell. If the current table is not nested, it returns the current cell itself.
		/// </summary>
		public Tables.RtfTableCell GetRootCell() {
			Tables.RtfTableCell result = CurrentCell;
			Tables.RtfTableCell parentCell = RowController.TableController.CurrentTable.ParentCell;
			while (parentCell != null) {
				result = parentCell;
				parentCell = result.Row.Table.ParentCell;
			}
			return result;
		}
		public void SetParagraphIndexesToCurrentCell(ParagraphIndex startParagraphIndex, ParagraphIndex endParagraphIndex) {
			if (startParagraphIndex > endParagraphIndex)
				Exceptions.ThrowInternalException();
			SetParagraphIndexesToCell(CurrentCell, startParagraphIndex, endParagraphIndex);
			SetParagraphIndexesToParentTables(startParagraphIndex, endParagraphIndex);
		}
		void SetParagraphIndexesToParentTables(ParagraphIndex startParagraphIndex, ParagraphIndex endParagraphIndex) {
			Tables.RtfTableCell parentCell = RowController.TableController.CurrentTable.ParentCell;
			while (parentCell != null) {
				SetParagraphIndexesToCell(parentCell, startParagraphIndex, endParagraphIndex);
				parentCell = parentCell.Row.Table.ParentCell;
			}
		}
		void SetParagraphIndexesToCell(Tables.RtfTableCell cell, ParagraphIndex startParagraphIndex, ParagraphIndex endParagraphIndex) {
			// Example: a first call with (3,3) gives start 3 and end 3. A later call with (5,6)
			// keeps start 3 and moves end to 6, so the cell spans 3..6.
			if (cell.StartParagraphIndex == InvalidParagraphIndex)
				cell.StartParagraphIndex = startParagraphIndex;
			cell.EndParagraphIndex = endParagraphIndex;
		}
		void OnCurrentRowChanged(object sender, EventArgs e) {
			Tables.RtfTableRow value = RowController.CurrentRow;
			// A null row leaves the previous iterator in place.
			if (value != null)
				iterator = new RtfTableCellIterator(this.DocumentModel, value);
		}
		/// <summary>
		/// Steps back from the last cell past empty ones but never below index 0. Example: cells
		/// [full, full, empty] end at index 1, while a single empty cell stays at 0.
		/// </summary>
		void MoveToLastFullCell() {
			Iterator.Last();
			while (Iterator.Current.IsEmpty) {
				if (Iterator.Index == 0)
					return;
				Iterator.Prev();
			}
		}
	}
	#endregion
}
