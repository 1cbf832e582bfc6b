namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An anonymous type reference expression node of the source model; LiteAnonymousTypeReferenceExpression is its lite form.
	/// </summary>
	public interface IAnonymousTypeReferenceExpression : ITypeReferenceExpression {
		IAnonymousTypeElement AnonymousType { get; }
	}
}
