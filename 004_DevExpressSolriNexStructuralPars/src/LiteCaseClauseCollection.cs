namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The case clauses of a lite Case statement. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteCaseClauseCollection : NodeList, ICaseClauseCollection, ISerializableCollection {
		public LiteCaseClauseCollection() {
		}
		public LiteCaseClauseCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteCaseClauseCollection();
		}
		public new ICaseClauseStatement this[int index] {
			get { return (ICaseClauseStatement)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteCaseClauseCollection; }
		}
	}
}
