/*
 * Reader states each handle the reader's events. ContinuousInTableParagraphCount tells how many
 * paragraphs before the ended one the current cell's range starts. NoTableRtfTableReaderState
 * applies outside any table, where row ends and nested-property starts raise an invalid-file
 * error. In that state, a cell end or an in-table paragraph end closes any pending row, switches
 * the reader to TableRtfTableManagerState and replays the same event on that new state.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region RtfTableReaderStateBase (abstract class)
	public abstract class RtfTableReaderStateBase {
		RtfTableReader reader;
		int continuousInTableParagraphCount;
		public RtfTableReaderStateBase(RtfTableReader reader) {
			Guard.ArgumentNotNull(reader, "reader");
			this.reader = reader;
		}
		#region Properties
		public RtfTableReader Reader { get { return reader; } }
		protected RtfImporter Importer { get { return Reader.Importer; } }
		protected DocumentModel DocumentModel { get { return Importer.DocumentModel; } }
		protected RtfTableController TableController { get { return Reader.TableController; } }
		/// <summary>
		/// Subtracted from the ended paragraph index to get a cell's start paragraph, then reset to
		/// 0 once the range is recorded.
		/// </summary>
		protected internal int ContinuousInTableParagraphCount { get { return continuousInTableParagraphCount; } set { continuousInTableParagraphCount = value; } }
		#endregion
		public abstract void OnStartNestedTableProperties();
		public abstract void OnEndParagraph(RtfParagraphFormattingInfo paragraphFormattingInfo, ParagraphIndex endedParagraphIndex);
		public abstract void OnEndRow();
		public abstract void OnEndCell();
		public abstract void OnEndNestedRow();
		public abstract void OnEndNestedCell();
	}
	#endregion
	#region NoTableRtfTableReaderState
	public class NoTableRtfTableReaderState : RtfTableReaderStateBase {
		#region Fields
		const int DefaultNestingLevel = 1;
		#endregion
		public NoTableRtfTableReaderState(RtfTableReader reader)
			: base(reader) {
		}
		#region RtfTableReaderStateBase Memebrs
		public override void OnEndParagraph(RtfParagraphFormattingInfo paragraphFormattingInfo, ParagraphIndex endedParagraphIndex) {
			if (paragraphFormattingInfo.InTableParagraph)
				OnEndInTableParagraph(paragraphFormattingInfo, endedParagraphIndex);
			else {
				// Counting resumes only after the table state set the count to 1 for a non-empty
				// cell. Example: from 1, two plain paragraphs make 3, so an in-table paragraph
				// ending at 10 then covers 7..10.
				if (this.ContinuousInTableParagraphCount > 0)
					this.ContinuousInTableParagraphCount += 1;
			}
		}
		public override void OnStartNestedTableProperties() {
			RtfImporter.ThrowInvalidRtfFile();
		}
		public override void OnEndRow() {
			RtfImporter.ThrowInvalidRtfFile();
		}
		public override void OnEndCell() {
			TableRtfTableManagerState state = ChangeState();
			state.OnEndCell();
		}
		public override void OnEndNestedRow() {
			RtfImporter.ThrowInvalidRtfFile();
		}
		public override void OnEndNestedCell() {
			TableRtfTableManagerState state = ChangeState();
			state.OnEndNestedCell();
		}
		#endregion
		private void OnEndInTableParagraph(RtfParagraphFormattingInfo paragraphFormattingInfo, ParagraphIndex endedParagraphIndex) {
			TableRtfTableManagerState state = ChangeState();
			state.OnEndParagraph(paragraphFormattingInfo, endedParagraphIndex);
		}
		private TableRtfTableManagerState ChangeState() {
			// A row left from earlier reading is finished and attached, and the cell position
			// returns to the first cell. The new state's constructor then brings the tables to the
			// paragraph's nesting level.
			if (TableController.RowController.CurrentRow != null) {
				TableController.RowController.FinishCurrentRow();
				TableController.CellController.MoveCurrentCellToFirst();
			}
			TableRtfTableManagerState state = new TableRtfTableManagerState(Reader, ContinuousInTableParagraphCount);
			Reader.ChangeState(state);
			return state;
		}
	}
	#endregion
}
