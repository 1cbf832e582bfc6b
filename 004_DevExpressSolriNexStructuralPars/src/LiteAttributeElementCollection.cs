namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Attributes of a lite element. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteAttributeElementCollection : NodeList, IAttributeElementCollection, ISerializableCollection {
		public LiteAttributeElementCollection() {
		}
		public LiteAttributeElementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteAttributeElementCollection();
		}
		public new IAttributeElement this[int index] {
			get { return (IAttributeElement)base[index]; }
		}
		public int IndexOf(IAttributeElement element) {
			return base.IndexOf(element);
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteAttributeElementCollection; }
		}
	}
}
