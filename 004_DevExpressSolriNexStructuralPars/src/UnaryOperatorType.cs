namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The operator of a unary operator expression.
	/// </summary>
	public enum UnaryOperatorType {
		None,
		Addition,
		AddressOf,
		BitwiseNot,
		Decrement,
		Increment,
		Multiplication,
		Multiply,
		Negate,
		Negation,
		Not,
		Plus,
		Subtraction,
	}
}
