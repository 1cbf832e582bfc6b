namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference to a name with a Visual Basic type character (count%, name$).
	/// </summary>
	public interface ITypedElementReferenceExpression : IElementReferenceExpression {
		bool IsModified { get; }
		char TypeCharacter { get; }
	}
}
