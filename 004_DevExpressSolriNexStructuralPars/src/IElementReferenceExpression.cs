namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference to an element by its name (a variable, member or type).
	/// </summary>
	public interface IElementReferenceExpression : IReferenceExpression {
		/// <summary>
		/// The reference is written to (an assignment's target, a ref argument).
		/// </summary>
		bool IsModified { get; }
	}
}
