namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The case blocks of a lite switch statement. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteCaseStatementCollection : NodeList, ICaseStatementCollection, ISerializableCollection {
		public LiteCaseStatementCollection() {
		}
		public LiteCaseStatementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteCaseStatementCollection();
		}
		public new ICaseStatement this[int index] {
			get { return (ICaseStatement)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteCaseStatementCollection; }
		}
	}
}
