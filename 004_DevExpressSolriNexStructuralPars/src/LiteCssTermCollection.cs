namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The values of a lite CSS property declaration or function. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteCssTermCollection : NodeList, ICssTermCollection, ISerializableCollection {
		public LiteCssTermCollection() {
		}
		public LiteCssTermCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteCssTermCollection();
		}
		/// <summary>
		/// The list's own indexer stays writable (a replaced child is set in place).
		/// </summary>
		ICssTerm ICssTermCollection.this[int index] {
			get { return (ICssTerm)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteCssTermCollection; }
		}
	}
}
