/*
 * Records a toggle of a paragraph style's auto-update flag for undo and redo. Both directions flip
 * the current value through SetAutoUpdateCore, so the item stores no old or new value.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region ParagraphStyleChangeAutoUpdatePropertyHistoryItem
	public class ParagraphStyleChangeAutoUpdatePropertyHistoryItem : HistoryItem {
		ParagraphStyle style;
		public ParagraphStyleChangeAutoUpdatePropertyHistoryItem(ParagraphStyle style) {
			this.style = style;
		}
		public ParagraphStyle Style { get { return style; } }
		public override HistoryOperation Operation { get { return HistoryOperation.ParagraphStyleChangeAutoUpdateProperty; } }
		/// <summary>
		/// Undo and redo are identical. Each inverts whatever AutoUpdate holds now, so they must
		/// alternate starting from the state right after the change.
		/// </summary>
		protected override void UndoCore(DocumentModel documentModel) {
			Style.SetAutoUpdateCore(!Style.AutoUpdate);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			Style.SetAutoUpdateCore(!Style.AutoUpdate);
		}
	}
	#endregion
}
