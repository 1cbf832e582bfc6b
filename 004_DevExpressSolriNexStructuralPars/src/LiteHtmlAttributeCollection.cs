namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The attributes of a lite HTML element. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteHtmlAttributeCollection : NodeList, IHtmlAttributeCollection, ISerializableCollection {
		public LiteHtmlAttributeCollection() {
		}
		public LiteHtmlAttributeCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteHtmlAttributeCollection();
		}
		public new IHtmlAttribute this[int index] {
			get { return (IHtmlAttribute)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteHtmlAttributeCollection; }
		}
	}
}
