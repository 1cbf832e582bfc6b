namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Flags of a method that is an operator: class operator, explicit or implicit cast.
	/// </summary>
	[System.Flags]
	public enum MethodFlags {
		None = 0,
		ClassOperator = 0x1,
		ExplicitCast = 0x2,
		ImplicitCast = 0x4,
	}
}
