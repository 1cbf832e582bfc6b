using System;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles {
	/// <summary>
	/// A named set of character formatting that ranges refer to by index.
	/// </summary>
	public class CharacterStyle : StyleBase<CharacterStyle>, ICharacterPropertiesContainer {
		readonly CharacterProperties characterProperties;
		public CharacterStyle(DocumentModel documentModel, CharacterStyle parent)
			: base(documentModel, parent) {
			characterProperties = new CharacterProperties(this);
		}
		public CharacterStyle(DocumentModel documentModel)
			: this(documentModel, null) {
		}
		public CharacterProperties CharacterProperties { get { return characterProperties; } }
		/// <summary>
		/// Takes over the parent's values for what the style does not set itself.
		/// </summary>
		protected override void MergePropertiesWithParent() {
			characterProperties.Merge(Parent.CharacterProperties);
		}
		void ICharacterPropertiesContainer.OnCharacterPropertiesChanged() {
		}
		IndexChangedHistoryItemCore ICharacterPropertiesContainer.CreateCharacterPropertiesChangedHistoryItem() {
			return new IndexChangedHistoryItem(characterProperties);
		}
	}
	/// <summary>
	/// A named set of paragraph formatting.
	/// </summary>
	public class ParagraphStyle : StyleBase<ParagraphStyle>, IParagraphPropertiesContainer {
		readonly ParagraphProperties paragraphProperties;
		public ParagraphStyle(DocumentModel documentModel, ParagraphStyle parent)
			: base(documentModel, parent) {
			paragraphProperties = new ParagraphProperties(this);
		}
		public ParagraphStyle(DocumentModel documentModel)
			: this(documentModel, null) {
		}
		public ParagraphProperties ParagraphProperties { get { return paragraphProperties; } }
		/// <summary>
		/// Whether formatting applied to a paragraph of this style updates the style itself. A
		/// change goes through the document's history.
		/// </summary>
		public bool AutoUpdate {
			get { return autoUpdate; }
			set {
				if (autoUpdate == value)
					return;
				ParagraphStyleChangeAutoUpdatePropertyHistoryItem item = new ParagraphStyleChangeAutoUpdatePropertyHistoryItem(this);
				DocumentModel.History.Add(item);
				item.Execute(DocumentModel);
			}
		}
		bool autoUpdate;
		internal void SetAutoUpdateCore(bool value) {
			autoUpdate = value;
		}
		protected override void MergePropertiesWithParent() {
			paragraphProperties.Merge(Parent.ParagraphProperties);
		}
		void IParagraphPropertiesContainer.OnParagraphPropertiesChanged() {
		}
		IndexChangedHistoryItemCore IParagraphPropertiesContainer.CreateParagraphPropertiesChangedHistoryItem() {
			return new IndexChangedHistoryItem(paragraphProperties);
		}
	}
	public class ParagraphStyleCollection : StyleCollectionBase<ParagraphStyle> {
		public ParagraphStyleCollection(DocumentModel documentModel)
			: base(documentModel) {
		}
		protected internal override ParagraphStyle CreateDefaultItem() {
			return new ParagraphStyle(DocumentModel);
		}
	}
	public class TableStyleCollection : StyleCollectionBase<TableStyle> {
		public TableStyleCollection(DocumentModel documentModel)
			: base(documentModel) {
		}
		protected internal override TableStyle CreateDefaultItem() {
			return new TableStyle(DocumentModel);
		}
	}
}
