/*
 * Defines the numbering list style collection, whose default item is a NumberingListStyle bound to
 * the same DocumentModel.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region NumberingListStyleCollection
	public class NumberingListStyleCollection : StyleCollectionBase<NumberingListStyle> {
		public NumberingListStyleCollection(DocumentModel documentModel)
			: base(documentModel) {
		}
		protected internal override NumberingListStyle CreateDefaultItem() {
			return new NumberingListStyle(DocumentModel);
		}
	}
	#endregion
}
