using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// What the parse controller tells the source-model service: the symbols of the solution are being built
	/// again, and they are in sync once more.
	/// </summary>
	public interface ISolutionParseControllerListener {
		void OnFarCacheChanged();
		void OnFarCacheInSync();
	}
	/// <summary>
	/// Builds the symbols of the solution's projects and files as they are loaded, added or changed, and tells
	/// its listener when the symbols go out of sync and when they are in sync again.
	/// </summary>
	public class SolutionParseController {
		readonly ISolutionParseControllerListener _Listener;
		public SolutionParseController(ISolutionParseControllerListener listener) {
			_Listener = listener;
		}
		public void ParseSolution(SolutionElement solution) {
			if(solution == null)
				return;
			foreach(ProjectElement project in solution.ProjectElements)
				ParseProject(project);
		}
		public void ParseProject(ProjectElement project) {
			if(project == null)
				return;
			_Listener.OnFarCacheChanged();
			project.BuildProjectSymbols();
			_Listener.OnFarCacheInSync();
		}
		/// <summary>
		/// The files of the list (others are passed over) get their symbols built in their projects.
		/// </summary>
		public void ParseFiles(NodeList files) {
			if(files == null || files.Count == 0)
				return;
			_Listener.OnFarCacheChanged();
			foreach(object node in files) {
				SourceFile file = node as SourceFile;
				ProjectElement project = file == null ? null : file.Project as ProjectElement;
				if(project != null)
					project.BuildProjectSymbols(file);
			}
			_Listener.OnFarCacheInSync();
		}
	}
}
