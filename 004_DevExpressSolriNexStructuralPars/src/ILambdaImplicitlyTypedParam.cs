namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A lambda implicitly typed param node of the source model; LiteLambdaImplicitlyTypedParam is its lite form.
	/// </summary>
	public interface ILambdaImplicitlyTypedParam : IParameterElement {
	}
}
