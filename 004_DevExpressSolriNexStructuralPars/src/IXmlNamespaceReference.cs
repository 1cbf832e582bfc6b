namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An XML namespace import (Imports &lt;xmlns:prefix="uri"&gt; in Visual Basic), told apart from
	/// a namespace import.
	/// </summary>
	public interface IXmlNamespaceReference : INamespaceReference {
	}
}
