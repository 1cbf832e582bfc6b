/*
 * A TypeDeclaration subtype named through its constructor, with a shared name constant and a
 * read-write flag.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
	public class AnonymousType : TypeDeclaration {
		public const string AnonymousTypeName = "<$AnonymousTypeElement$>";

		public AnonymousType(string name) {
			Name = name;
		}

		/// <summary>
		/// Defaults to true until a caller sets it.
		/// </summary>
		bool _SplitOnMembers = true;
		public bool SplitOnMembers {
			get {
				return _SplitOnMembers;
			}
			set {
				_SplitOnMembers = value;
			}
		}
	}
}
