namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The join clauses of a lite query expression. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteJoinExpressionCollection : NodeList, ISerializableCollection {
		public LiteJoinExpressionCollection() {
		}
		public LiteJoinExpressionCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteJoinExpressionCollection();
		}
		public new IJoinExpression this[int index] {
			get { return (IJoinExpression)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteJoinExpressionCollection; }
		}
	}
}
