namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Runs calls on the host's main thread, registered with ParserServices.
	/// </summary>
	public interface ISynchronizationService : System.ComponentModel.ISynchronizeInvoke {
	}
}
