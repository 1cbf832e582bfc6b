namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The operator of an assignment (plain or compound).
	/// </summary>
	public enum AssignmentOperatorType {
		Assign,
		AddAssign,
		And,
		BitwiseAndAssign,
		BitwiseOrAssign,
		DictionaryAdd,
		DivideAssign,
		ExponentiateAssign,
		Minus,
		ModulusAssign,
		MultiplyAssign,
		ShiftLeftAssign,
		ShiftRightAssign,
		XOrAssign,
	}
}
