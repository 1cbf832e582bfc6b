namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The attribute declarations of a lite XML attribute list declaration. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteXmlAttributeDeclarationCollection : NodeList, IXmlAttributeDeclarationCollection, ISerializableCollection {
		public LiteXmlAttributeDeclarationCollection() {
		}
		public LiteXmlAttributeDeclarationCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteXmlAttributeDeclarationCollection();
		}
		public new IXmlAttributeDeclaration this[int index] {
			get { return (IXmlAttributeDeclaration)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteXmlAttributeDeclarationCollection; }
		}
	}
}
