namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Changes the parameter list of a method, delegate, indexer, event or anonymous method in place.
	/// </summary>
	public interface IWithParametersModifier {
		void AddParameter(IParameterElement parameter);
		void RemoveParameter(IParameterElement parameter);
		void InsertParameter(int index, IParameterElement parameter);
	}
}
