namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Members of a lite type. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteMemberElementCollection : NodeList, IMemberElementCollection, ISerializableCollection {
		public LiteMemberElementCollection() {
		}
		public LiteMemberElementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteMemberElementCollection();
		}
		public new IMemberElement this[int index] {
			get { return (IMemberElement)base[index]; }
		}
		public int IndexOf(IMemberElement element) {
			return base.IndexOf(element);
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteMemberElementCollection; }
		}
	}
}
