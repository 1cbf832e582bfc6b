namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An extern alias as the resolver declares it: the alias with the referenced assemblies the
	/// project gives that alias, in which the names qualified by it (alias::Name) are looked up.
	/// </summary>
	public class ExternAliasDeclaration : ExternAlias {
		readonly IElementCollection _References;
		public ExternAliasDeclaration(string name, IElementCollection references)
			: base(name) {
			_References = references ?? new IElementCollection();
		}
		public IElementCollection References {
			get { return _References; }
		}
	}
}
