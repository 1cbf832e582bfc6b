using System.Collections.Specialized;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A file as markup sees it: the style sheets it includes (&lt;link href&gt;); none for a file
	/// that is not ASP.NET markup.
	/// </summary>
	public interface IAspSourceFile {
		StringCollection IncludedStyleSheetFiles { get; }
		/// <summary>
		/// The code of the page (its server-side code node).
		/// </summary>
		LanguageElement Code { get; }
	}
}
