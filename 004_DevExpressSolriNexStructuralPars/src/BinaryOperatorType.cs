/*
 * Declares the operators a binary operator expression can hold as a plain enum numbered from zero
 * in written order, so inserting a member shifts every later value.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The operator of a binary operator expression.
	/// </summary>
	public enum BinaryOperatorType {
		Add,
		BitwiseAnd,
		BitwiseOr,
		Concat,
		Concatenate,
		Divide,
		ExclusiveOr,
		GreaterThan,
		GreaterThanOrEqual,
		IdenticalIdentity,
		InequalInequality,
		LeftShift,
		LessThan,
		LessThanOrEqual,
		MinusMinus,
		Modulus,
		Multiply,
		Plus,
		RightShift,
		Shift,
		Subtract,
		ValueEquality,
		ValueInequality,
		BooleanAnd,
		BooleanOr,
	}
}
