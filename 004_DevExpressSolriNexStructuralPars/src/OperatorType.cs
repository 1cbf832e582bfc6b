namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The operators a type can overload; Unknown for an operator that cannot be overloaded.
	/// </summary>
	public enum OperatorType {
		Unknown,
		UnaryPlus,
		UnaryNegation,
		LogicalNot,
		OnesComplement,
		Increment,
		Decrement,
		Addition,
		Subtraction,
		Multiply,
		Division,
		Modulus,
		BitwiseAnd,
		BitwiseOr,
		ExclusiveOr,
		LeftShift,
		RightShift,
		Equality,
		Inequality,
		LessThan,
		GreaterThan,
		LessThanOrEqual,
		GreaterThanOrEqual,
		Concatenate,
	}
}
