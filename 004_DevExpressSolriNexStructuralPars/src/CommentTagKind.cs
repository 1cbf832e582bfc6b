namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The HTML comment tag a style sheet may hold: the opening &lt;!-- or the closing --&gt;.
	/// </summary>
	public enum CommentTagKind {
		Open,
		Close,
	}
}
