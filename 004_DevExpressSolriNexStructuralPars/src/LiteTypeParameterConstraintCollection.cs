namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Constraints of a lite type parameter. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteTypeParameterConstraintCollection : NodeList, ITypeParameterConstraintCollection, ISerializableCollection {
		public LiteTypeParameterConstraintCollection() {
		}
		public LiteTypeParameterConstraintCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteTypeParameterConstraintCollection();
		}
		public new ITypeParameterConstraint this[int index] {
			get { return (ITypeParameterConstraint)base[index]; }
		}
		public int IndexOf(ITypeParameterConstraint element) {
			return base.IndexOf(element);
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteTypeParameterConstraintCollection; }
		}
	}
}
