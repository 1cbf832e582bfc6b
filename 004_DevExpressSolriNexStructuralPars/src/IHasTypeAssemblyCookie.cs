namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type reference read from an assembly, with the cookie of the assembly its type comes from.
	/// </summary>
	public interface IHasTypeAssemblyCookie {
		int TypeAssemblyCookie { get; }
	}
}
