/*
 * Undoable edits of one side of a table cell's border: its line width, line style or color. On
 * redo, each concrete item first saves the side's current formatting info index and formatting
 * options index into the shared base fields, then writes its new value through
 * Cell.Borders[BorderSide]. Undo writes those two saved indices back rather than reversing the
 * single value, so the earlier border state returns as a whole. Redo must therefore run before
 * undo, and each redo takes a fresh snapshot.
 */
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableCellBorderHistoryItem (abstract class)
	/// <summary>
	/// Holds the target cell, the border side and the saved index pair that the subclasses read and
	/// write.
	/// </summary>
	public abstract class TableCellBorderHistoryItem : HistoryItem {
		#region Fields
		TableCellCore cell;
		/// <summary>
		/// Snapshot of the side's formatting indices taken by the latest redo. Undo restores these
		/// values.
		/// </summary>
		int oldFormattingInfoIndex;
		int oldFormattingOptionsIndex;
		BorderSide borderSide;
		#endregion
		#region Properties
		public TableCellCore Cell { get { return cell; } set { cell = value; } }
		public BorderSide BorderSide { get { return borderSide; } set { borderSide = value; } }
		protected int OldFormattingInfoIndex { get { return oldFormattingInfoIndex; } set { oldFormattingInfoIndex = value; } }
		protected int OldFormattingOptionsIndex { get { return oldFormattingOptionsIndex; } set { oldFormattingOptionsIndex = value; } }
		#endregion
	}
	#endregion
	#region ModifyBorderLineWidthHistoryItem
	public class ModifyBorderLineWidthHistoryItem : TableCellBorderHistoryItem {
		int newLineWidth;
		public override HistoryOperation Operation { get { return HistoryOperation.ModifyBorderLineWidth; } }
		public int LineWidth { get { return newLineWidth; } set { newLineWidth = value; } }
		#region Redo,undo
		/// <summary>
		/// Restores both indices, not only the info index, so the options come back together with
		/// the values. A null document model makes this a no-op.
		/// </summary>
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			Cell.Borders.Formatting[BorderSide].FormattingInfoIndex = this.OldFormattingInfoIndex;
			Cell.Borders.Formatting[BorderSide].FormattingOptionsIndex = this.OldFormattingOptionsIndex;
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			// The snapshot must be taken before the assignment below. Taken afterwards, it would
			// record the state that already holds the new width.
			OldFormattingInfoIndex = Cell.Borders.Formatting[BorderSide].FormattingInfoIndex;
			OldFormattingOptionsIndex = Cell.Borders.Formatting[BorderSide].FormattingOptionsIndex;
			Cell.Borders[BorderSide].LineWidth = newLineWidth;
		}
		#endregion
	}
	#endregion
	#region ModifyBorderLineStyleHistoryItem
	public class ModifyBorderLineStyleHistoryItem : TableCellBorderHistoryItem {
		BorderLineStyle newLineStyle;
		public override HistoryOperation Operation { get { return HistoryOperation.ModifyBorderLineStyle; } }
		public BorderLineStyle LineStyle { get { return newLineStyle; } set { newLineStyle = value; } }
		#region Redo,undo
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			Cell.Borders.Formatting[BorderSide].FormattingInfoIndex = this.OldFormattingInfoIndex;
			Cell.Borders.Formatting[BorderSide].FormattingOptionsIndex = this.OldFormattingOptionsIndex;
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			// Same order as the width item: snapshot first, then assign, here for the line style.
			OldFormattingInfoIndex = Cell.Borders.Formatting[BorderSide].FormattingInfoIndex;
			OldFormattingOptionsIndex = Cell.Borders.Formatting[BorderSide].FormattingOptionsIndex;
			Cell.Borders[BorderSide].LineStyle = newLineStyle;
		}
		#endregion
	}
	#endregion
	#region ModifyBorderColorHistoryItem
	public class ModifyBorderColorHistoryItem : TableCellBorderHistoryItem {
		Color newColor;
		public override HistoryOperation Operation { get { return HistoryOperation.ModifyBorderLineStyle; } }
		public Color Color { get { return newColor; } set { newColor = value; } }
		#region Redo,undo
		protected override void UndoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			Cell.Borders.Formatting[BorderSide].FormattingInfoIndex = this.OldFormattingInfoIndex;
			Cell.Borders.Formatting[BorderSide].FormattingOptionsIndex = this.OldFormattingOptionsIndex;
		}
		protected override void RedoCore(DocumentModel documentModel) {
			if (documentModel == null)
				return;
			// Same order: snapshot first, then assign, here for the border color.
			OldFormattingInfoIndex = Cell.Borders.Formatting[BorderSide].FormattingInfoIndex;
			OldFormattingOptionsIndex = Cell.Borders.Formatting[BorderSide].FormattingOptionsIndex;
			Cell.Borders[BorderSide].Color = newColor;
		}
		#endregion
	}
	#endregion
}
