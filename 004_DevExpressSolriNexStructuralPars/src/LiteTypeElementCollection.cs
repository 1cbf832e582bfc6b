namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Lite types. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteTypeElementCollection : NodeList, ITypeElementCollection, ISerializableCollection {
		public LiteTypeElementCollection() {
		}
		public LiteTypeElementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteTypeElementCollection();
		}
		public new ITypeElement this[int index] {
			get { return (ITypeElement)base[index]; }
		}
		public int IndexOf(ITypeElement element) {
			return base.IndexOf(element);
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteTypeElementCollection; }
		}
	}
}
