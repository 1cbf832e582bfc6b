namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The property declarations of a lite style rule or page style. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteCssPropertyDeclarationCollection : NodeList, ICssPropertyDeclarationCollection, ISerializableCollection {
		public LiteCssPropertyDeclarationCollection() {
		}
		public LiteCssPropertyDeclarationCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteCssPropertyDeclarationCollection();
		}
		/// <summary>
		/// The list's own indexer stays writable (a replaced child is set in place).
		/// </summary>
		ICssPropertyDeclaration ICssPropertyDeclarationCollection.this[int index] {
			get { return (ICssPropertyDeclaration)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteCssPropertyDeclarationCollection; }
		}
	}
}
