/*
 * Reader state while inside a table. The constructor brings the table controller to the nesting
 * level of the current paragraph formatting, opening nested tables if needed. Paragraph ends and
 * cell ends record a range on the current cell and its enclosing cells that reaches back
 * ContinuousInTableParagraphCount paragraphs, then clear the count. Row ends finish the row and
 * start a detached one. A paragraph outside a table returns the reader to the no-table state.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableRtfTableManagerState
	public class TableRtfTableManagerState : RtfTableReaderStateBase {
		public TableRtfTableManagerState(RtfTableReader reader, int continuousInTableParagraphCount)
			: base(reader) {
			int nestingLevel = this.Importer.Destination.ParagraphFormattingInfo.NestingLevel;
			this.ContinuousInTableParagraphCount = continuousInTableParagraphCount;
			TableController.CreateTables(nestingLevel);
		}
		#region Properties
		internal int CurrentNestingLevel { get { return TableController.CurrentNestingLevel; } }
		#endregion
		#region RtfTableReaderStateBase Memebrs
		public override void OnEndParagraph(RtfParagraphFormattingInfo paragraphFormattingInfo, ParagraphIndex endedParagraphIndex) {
			if (!paragraphFormattingInfo.InTableParagraph) {
				NoTableRtfTableReaderState state = new NoTableRtfTableReaderState(Reader);
				// With a non-empty cell, the table is kept and the no-table state starts counting
				// at 1. With an empty cell, the current table is cleared.
				if (!TableController.CellController.CurrentCell.IsEmpty)
					state.ContinuousInTableParagraphCount = 1;
				else
					TableController.ClearCurrentTable();
				Reader.ChangeState(state);
			}
			else
				OnEndParagraphCore(paragraphFormattingInfo, endedParagraphIndex);
		}
		public override void OnEndRow() {
			OnEndRowCore();
		}
		public override void OnEndCell() {
			// A top-level cell end first returns to the last row and cell of the first table,
			// which is skipped when already at level 1.
			TableController.MoveCurrentTableToFirst();
			OnEndCellCore();
		}
		public override void OnEndNestedRow() {
			// Clearing the flag makes the next cell iterator target the root row again.
			Reader.IsNestedTablePropertiesStart = false;
			OnEndRowCore();
		}
		public override void OnEndNestedCell() {
			int nestingLevel = this.Importer.Destination.ParagraphFormattingInfo.NestingLevel;
			this.TableController.ChangeCurrentTable(nestingLevel);
			OnEndCellCore();
		}
		public override void OnStartNestedTableProperties() {
			Reader.IsNestedTablePropertiesStart = true;
		}
		#endregion
		void OnEndParagraphCore(RtfParagraphFormattingInfo paragraphFormattingInfo, ParagraphIndex endedParagraphIndex) {
			int nestingLevel = paragraphFormattingInfo.NestingLevel;
			if (nestingLevel != TableController.CurrentNestingLevel)
				TableController.ChangeCurrentTable(nestingLevel);
			// Example: with a count of 2 and paragraph 8 ended, the cell covers 6..8.
			ParagraphIndex start = endedParagraphIndex - ContinuousInTableParagraphCount;
			ParagraphIndex end = endedParagraphIndex;
			SetParagraphIndexesToCurrentCell(start, end);
		}
		void OnEndRowCore() {
			TableController.RowController.FinishCurrentRow();
			// The new row stays detached until it is finished or a nested table starts in it.
			TableController.RowController.MoveCurrentRowToNext(null);
			TableController.CellController.MoveCurrentCellToNext();
		}
		void OnEndCellCore() {
			// Takes the end from the importer's current paragraph position, since no paragraph
			// index is passed with a cell end.
			ParagraphIndex end = this.Importer.Position.ParagraphIndex;
			ParagraphIndex start = end - ContinuousInTableParagraphCount;
			SetParagraphIndexesToCurrentCell(start, end);
			TableController.CellController.MoveCurrentCellToNext();
		}
		void SetParagraphIndexesToCurrentCell(ParagraphIndex startParagraphIndex, ParagraphIndex endParagraphIndex) {
			TableController.CellController.SetParagraphIndexesToCurrentCell(startParagraphIndex, endParagraphIndex);
			ContinuousInTableParagraphCount = 0;
		}
	}
	#endregion
}
