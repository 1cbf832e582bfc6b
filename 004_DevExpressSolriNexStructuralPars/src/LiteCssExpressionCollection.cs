namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The expressions of a lite CSS element. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteCssExpressionCollection : NodeList, ISerializableCollection {
		public LiteCssExpressionCollection() {
		}
		public LiteCssExpressionCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteCssExpressionCollection();
		}
		public new ICssExpression this[int index] {
			get { return (ICssExpression)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteCssExpressionCollection; }
		}
	}
}
