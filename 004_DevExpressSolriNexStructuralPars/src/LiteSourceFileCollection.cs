namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Files a lite element is declared in. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteSourceFileCollection : NodeList, ISourceFileCollection, ISerializableCollection {
		public LiteSourceFileCollection() {
		}
		public LiteSourceFileCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteSourceFileCollection();
		}
		public new ISourceFile this[int index] {
			get { return (ISourceFile)base[index]; }
		}
		public int IndexOf(ISourceFile element) {
			return base.IndexOf(element);
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteSourceFileCollection; }
		}
	}
}
