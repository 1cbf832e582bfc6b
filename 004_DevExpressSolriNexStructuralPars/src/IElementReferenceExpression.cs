namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference to an element by its name (a variable, member or type).
	/// </summary>
	public interface IElementReferenceExpression : IReferenceExpression {
	}
}
