namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Expressions of a lite element. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteExpressionCollection : NodeList, IExpressionCollection, ISerializableCollection {
		public LiteExpressionCollection() {
		}
		public LiteExpressionCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteExpressionCollection();
		}
		public new IExpression this[int index] {
			get { return (IExpression)base[index]; }
		}
		public int IndexOf(IExpression element) {
			return base.IndexOf(element);
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteExpressionCollection; }
		}
	}
}
