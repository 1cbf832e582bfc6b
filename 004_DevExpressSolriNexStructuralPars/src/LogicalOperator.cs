namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The operator of a logical operation (LogicalOperation); it stands for a binary operator of
	/// the same meaning.
	/// </summary>
	public enum LogicalOperator {
		And,
		Or,
		ShortCircuitAnd,
		ShortCircuitOr,
		ExclusiveOr,
	}
}
