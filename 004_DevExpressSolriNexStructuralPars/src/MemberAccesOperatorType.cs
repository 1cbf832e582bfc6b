namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The operator of a qualified member access: none, a dot, or an arrow (C++ ->).
	/// </summary>
	public enum MemberAccesOperatorType {
		None,
		Dot,
		Arrow,
	}
}
