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
		/// <summary>
		/// The position of an equal range; -1 when there is none.
		/// </summary>
		public int IndexOf(TextRange range) {
			return base.IndexOf(range);
		}
		public CollectionType CollectionType {
			get { return CollectionType.TextRangeCollection; }
		}
	}
}
