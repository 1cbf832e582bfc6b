namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The projects of a lite solution. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteProjectElementCollection : NodeList, IProjectElementCollection, ISerializableCollection {
		public LiteProjectElementCollection() {
		}
		public LiteProjectElementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteProjectElementCollection();
		}
		public new IProjectElement this[int index] {
			get { return (IProjectElement)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteProjectElementCollection; }
		}
	}
}
