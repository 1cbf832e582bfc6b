namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An expression that refers to a declaration by name, possibly through a qualifier.
	/// </summary>
	public interface IReferenceExpression : IGenericExpression, IWithSource {
		string FullSignature { get; }
		bool IsMulOperator { get; }
		IExpression NameQualifier { get; }
	}
}
