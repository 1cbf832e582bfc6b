namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host's code model, registered with ParserServices.
	/// </summary>
	public interface ICodeModelService {
	}
}
