/*
 * Collection of character styles whose default item is a new CharacterStyle for the same document
 * model, at index 0, the value of EmptyCharacterStyleIndex.
 */
#region Using Directives


#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles {
	#region CharacterStyleCollection
	public class CharacterStyleCollection : StyleCollectionBase<CharacterStyle> {
		#region Static Members
		public const int EmptyCharacterStyleIndex = 0;
		#endregion
		public CharacterStyleCollection(DocumentModel documentModel)
			: base(documentModel) {
		}
		protected internal override CharacterStyle CreateDefaultItem() {
			return new CharacterStyle(DocumentModel);
		}
	}
	#endregion
}
