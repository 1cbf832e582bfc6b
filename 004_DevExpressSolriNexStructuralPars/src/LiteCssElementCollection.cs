namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The rules and directives of a lite style sheet. Stored with its CollectionType and copied as the same class by DeepClone.
	/// </summary>
	internal class LiteCssElementCollection : NodeList, ICssElementCollection, ISerializableCollection {
		public LiteCssElementCollection() {
		}
		public LiteCssElementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new LiteCssElementCollection();
		}
		/// <summary>
		/// The list's own indexer stays writable (a replaced child is set in place).
		/// </summary>
		ICssElement ICssElementCollection.this[int index] {
			get { return (ICssElement)base[index]; }
		}
		/// <summary>
		/// Enumerates the lite CSS elements as such (foreach over the style sheet's elements).
		/// </summary>
		public new System.Collections.Generic.IEnumerator<IElement> GetEnumerator() {
			foreach(object element in (System.Collections.ArrayList)this)
				yield return (IElement)element;
		}
		public CollectionType CollectionType {
			get { return CollectionType.LiteCssElementCollection; }
		}
	}
}
