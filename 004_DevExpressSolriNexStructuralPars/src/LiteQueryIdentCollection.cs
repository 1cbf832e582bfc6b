namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The range variables of a lite query expression. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteQueryIdentCollection : NodeList, ISerializableCollection {
		public LiteQueryIdentCollection() {
		}
		public LiteQueryIdentCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteQueryIdentCollection();
		}
		public new IQueryIdent this[int index] {
			get { return (IQueryIdent)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteQueryIdentCollection; }
		}
	}
}
