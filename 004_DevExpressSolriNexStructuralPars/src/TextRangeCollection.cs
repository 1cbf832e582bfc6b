namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The ranges an element takes, one for each file it is declared in; stored with its
	/// CollectionType like the element collections.
	/// </summary>
	public class TextRangeCollection : NodeList, ITextRangeCollection, ISerializableCollection {
		public TextRangeCollection() {
		}
		public TextRangeCollection(int capacity)
			: base(capacity) {
		}
		protected override NodeList CreateInstance() {
			return new TextRangeCollection();
		}
		public new TextRange this[int index] {
			get { return (TextRange)base[index]; }
			set { base[index] = value; }
		}
		public CollectionType CollectionType {
			get { return CollectionType.TextRangeCollection; }
		}
		/// <summary>
		/// The index of a range equal to the given one; -1 when there is none.
		/// </summary>
		public int IndexOf(TextRange range) {
			return base.IndexOf(range);
		}
	}
}
