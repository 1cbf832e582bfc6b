namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A list of full-tree elements, such as the symbols a search collects.
	/// </summary>
	public class LanguageElementCollection : LanguageElementCollectionBase {
		public static readonly LanguageElementCollection Empty = new LanguageElementCollection();
		protected override NodeList CreateInstance() {
			return new LanguageElementCollection();
		}
		public new LanguageElement this[int index] {
			get { return (LanguageElement)base[index]; }
			set { base[index] = value; }
		}
		/// <summary>
		/// Puts the elements in reverse order of where they start: the last in the text first.
		/// </summary>
		public void SortReverse() {
			Sort(new ReverseStartComparer());
		}
		class ReverseStartComparer : System.Collections.IComparer {
			public int Compare(object x, object y) {
				SourcePoint startX = ((LanguageElement)x).Range.Start;
				SourcePoint startY = ((LanguageElement)y).Range.Start;
				return startY.CompareTo(startX);
			}
		}
	}
}
