using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.StructuralParser {
	using MemberSearchTarget = Dictionary<IMemberElement, SearchTarget>;
	/// <summary>
	/// Maps each type to its members and the search targets requested for each of them.
	/// </summary>
	internal class TypesHash : Dictionary<ITypeElement, MemberSearchTarget> {
		/// <summary>
		/// Initializes a new instance of the TypesHash class.
		/// </summary>
		public TypesHash() {
		}
	}
}
