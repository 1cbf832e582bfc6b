namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The selectors of a lite CSS style rule. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteCssSelectorCollection : NodeList, ICssSelectorCollection, ISerializableCollection {
		public LiteCssSelectorCollection() {
		}
		public LiteCssSelectorCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteCssSelectorCollection();
		}
		/// <summary>
		/// The list's own indexer stays writable (a replaced child is set in place).
		/// </summary>
		ICssSelector ICssSelectorCollection.this[int index] {
			get { return (ICssSelector)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteCssSelectorCollection; }
		}
	}
}
