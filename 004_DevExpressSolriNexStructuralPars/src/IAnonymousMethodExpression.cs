namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An anonymous method.
	/// </summary>
	public interface IAnonymousMethodExpression : IExpression, IWithParameters {
	}
}
