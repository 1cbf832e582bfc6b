namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A list of elements of any kind, as searches and Children return them. Empty is the shared
	/// collection of elements that have no children of their own.
	/// </summary>
	public class IElementCollection : NodeList, ISerializableCollection, System.Collections.Generic.IEnumerable<IElement> {
		public static readonly IElementCollection Empty = new IElementCollection();
		public IElementCollection() {
		}
		public IElementCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new IElementCollection();
		}
		public new IElementCollection DeepClone() {
			return (IElementCollection)base.DeepClone();
		}
		public new IElementCollection DeepClone(ElementCloneOptions options) {
			return (IElementCollection)base.DeepClone(options);
		}
		public new IElement this[int index] {
			get { return (IElement)base[index]; }
			set { base[index] = value; }
		}
		/// <summary>
		/// The index of the element in the array, by reference; -1 when absent.
		/// </summary>
		public static int IndexOf(IElement[] elements, IElement element) {
			return System.Array.IndexOf(elements, element);
		}
		/// <summary>
		/// The elements in order, typed.
		/// </summary>
		public System.Collections.Generic.IEnumerable<IElement> GetEnumerable() {
			for(int i = 0; i < Count; i++)
				yield return this[i];
		}
		System.Collections.Generic.IEnumerator<IElement> System.Collections.Generic.IEnumerable<IElement>.GetEnumerator() {
			return GetEnumerable().GetEnumerator();
		}
		/// <summary>
		/// The first element of the list whose full name is the one given; null when none is.
		/// </summary>
		public IElement FindElementByFullName(string fullName, bool caseSensitive) {
			if(fullName == null)
				return null;
			System.StringComparison comparison = caseSensitive ? System.StringComparison.Ordinal : System.StringComparison.OrdinalIgnoreCase;
			for(int i = 0; i < Count; i++) {
				IElement element = this[i];
				if(element != null && string.Equals(element.FullName, fullName, comparison))
					return element;
			}
			return null;
		}
		public CollectionType CollectionType {
			get { return CollectionType.IElementCollection; }
		}
	}
}
