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
	}
}
