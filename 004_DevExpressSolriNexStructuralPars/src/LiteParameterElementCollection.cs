namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Parameters of a lite member. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteParameterElementCollection : NodeList, IParameterElementCollection, ISerializableCollection {
		public LiteParameterElementCollection() {
		}
		public LiteParameterElementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteParameterElementCollection();
		}
		public new IParameterElement this[int index] {
			get { return (IParameterElement)base[index]; }
		}
		public int IndexOf(IParameterElement element) {
			return base.IndexOf(element);
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteParameterElementCollection; }
		}
	}
}
