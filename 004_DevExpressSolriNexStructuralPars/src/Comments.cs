namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A comment: its text is its name; StartPos and EndPos are its character positions in the
	/// file, its range gives the lines and offsets.
	/// </summary>
	public class Comment : SupportElement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Comment; }
		}
		/// <summary>
		/// Written as a single-line comment (// or ') or as a comment block (/* */).
		/// </summary>
		public CommentType CommentType { get; set; }
		public int StartPos { get; set; }
		public int EndPos { get; set; }
		/// <summary>
		/// The element the comment is written for: the next sibling that is not a comment, else its parent.
		/// </summary>
		public LanguageElement TargetNode {
			get {
				LanguageElement node = NextSibling;
				while(node is Comment)
					node = node.NextSibling;
				return node ?? Parent;
			}
		}
		public int EndLine { get { return Range.End.Line; } }
		public int EndOffset { get { return Range.End.Offset; } }
	}
	public enum CommentType {
		Single,
		MultiLine,
	}
	/// <summary>
	/// A documentation comment (/// or ''').
	/// </summary>
	public class XmlDocComment : Comment {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.XmlDocComment; }
		}
		/// <summary>
		/// The comment's elements and text, in order.
		/// </summary>
		public System.Collections.IEnumerator GetEnumerator() {
			return Nodes.GetEnumerator();
		}
	}
	public class CommentCollection : LanguageElementCollectionBase {
		protected override NodeList CreateInstance() {
			return new CommentCollection();
		}
		public new Comment this[int index] {
			get { return (Comment)base[index]; }
			set { base[index] = value; }
		}
	}
}
