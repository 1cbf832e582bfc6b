namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The keyword of a C++ elaborated type specifier (class Foo, struct Foo, ...).
	/// </summary>
	public enum ElaboratedKind {
		Class,
		Struct,
		Union,
		Enum,
	}
}
