namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Lite namespaces. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteNamespaceElementCollection : NodeList, INamespaceElementCollection, ISerializableCollection {
		public LiteNamespaceElementCollection() {
		}
		public LiteNamespaceElementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteNamespaceElementCollection();
		}
		public new INamespaceElement this[int index] {
			get { return (INamespaceElement)base[index]; }
		}
		public int IndexOf(INamespaceElement element) {
			return base.IndexOf(element);
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteNamespaceElementCollection; }
		}
	}
}
