namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The variables a lite fixed or using statement declares. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteVariableDeclarationStatementCollection : NodeList, IVariableDeclarationStatementCollection, ISerializableCollection {
		public LiteVariableDeclarationStatementCollection() {
		}
		public LiteVariableDeclarationStatementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteVariableDeclarationStatementCollection();
		}
		public new IVariableDeclarationStatement this[int index] {
			get { return (IVariableDeclarationStatement)base[index]; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteVariableDeclarationStatementCollection; }
		}
	}
}
