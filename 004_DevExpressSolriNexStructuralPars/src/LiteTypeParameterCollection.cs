namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Type parameters of a lite type or method. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteTypeParameterCollection : NodeList, ITypeParameterCollection, ISerializableCollection {
		public LiteTypeParameterCollection() {
		}
		public LiteTypeParameterCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteTypeParameterCollection();
		}
		public new ITypeParameter this[int index] {
			get { return (ITypeParameter)base[index]; }
		}
		public int IndexOf(ITypeParameter element) {
			return base.IndexOf(element);
		}
		/// <summary>
		/// The first type parameter with exactly this name; null when there is none.
		/// </summary>
		public ITypeParameter Find(string name) {
			for(int i = 0; i < Count; i++)
				if(this[i].Name == name)
					return this[i];
			return null;
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteTypeParameterCollection; }
		}
	}
}
