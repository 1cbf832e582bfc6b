namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A with parameters modifier node of the source model; LiteIndexerPropertyElement is its lite form.
	/// </summary>
	public interface IWithParametersModifier : IPropertyElement {
		void AddParameter(IParameterElement parameter);
		void RemoveParameter(IParameterElement parameter);
	}
}
