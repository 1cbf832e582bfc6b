namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The host's solution: finds the host project of a project element by its name.
	/// </summary>
	public interface ISolutionService {
		EnvDTE.Project FindEnvDTEProject(string name);
	}
}
