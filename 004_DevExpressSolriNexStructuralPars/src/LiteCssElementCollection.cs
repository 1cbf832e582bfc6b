namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The rules and directives of a lite style sheet. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteCssElementCollection : NodeList, ICssElementCollection, ISerializableCollection {
		public LiteCssElementCollection() {
		}
		public LiteCssElementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteCssElementCollection();
		}
		public new ICssElement this[int index] {
			get { return (ICssElement)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteCssElementCollection; }
		}
	}
}
