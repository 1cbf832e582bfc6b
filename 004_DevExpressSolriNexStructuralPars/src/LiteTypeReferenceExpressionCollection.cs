namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Type references of a lite element (type arguments, base types). Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteTypeReferenceExpressionCollection : NodeList, ITypeReferenceExpressionCollection, ISerializableCollection {
		public LiteTypeReferenceExpressionCollection() {
		}
		public LiteTypeReferenceExpressionCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteTypeReferenceExpressionCollection();
		}
		public new ITypeReferenceExpression this[int index] {
			get { return (ITypeReferenceExpression)base[index]; }
		}
		public int IndexOf(ITypeReferenceExpression element) {
			return base.IndexOf(element);
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteTypeReferenceExpressionCollection; }
		}
	}
}
