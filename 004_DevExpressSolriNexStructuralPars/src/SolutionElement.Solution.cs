using System.Collections;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	public partial class SolutionElement {
		bool _IsEmpty = true;
		/// <summary>
		/// No solution is loaded into the model (none is open, or it was closed).
		/// </summary>
		public bool IsEmpty {
			get { return _IsEmpty; }
			set { _IsEmpty = value; }
		}
		/// <summary>
		/// A build of the solution is running; references to its output are read again when it is done.
		/// </summary>
		public bool IsBuilding { get; private set; }
		/// <summary>
		/// Takes the name and file of the host's solution, then loads each of its projects.
		/// </summary>
		public void LoadSolution(EnvDTE.Solution solution) {
			RenameSolution(solution);
			if(solution == null || solution.Projects == null)
				return;
			foreach(EnvDTE.Project project in solution.Projects)
				AddProject(project);
		}
		public void RenameSolution(EnvDTE.Solution solution) {
			string fullName = solution == null ? string.Empty : solution.FullName ?? string.Empty;
			SetFilePath(fullName);
			Name = fullName.Length == 0 ? string.Empty : Path.GetFileNameWithoutExtension(fullName);
		}
		/// <summary>
		/// The project read by the language service's project loader, added to the solution; null when none loads.
		/// </summary>
		public ProjectElement AddProject(EnvDTE.Project project) {
			if(project == null || !ParserServices.HasLanguageService)
				return null;
			ProjectElement element = ParserServices.LanguageService.LoadProject(project);
			if(element != null)
				AddNode(element);
			return element;
		}
		public void RemoveProject(ProjectElement project) {
			if(project == null)
				return;
			project.Close();
			RemoveNode(project);
		}
		/// <summary>
		/// The host renamed the project once named oldName.
		/// </summary>
		public void RenameProject(EnvDTE.Project project, string oldName) {
			if(project == null)
				return;
			foreach(ProjectElement element in ProjectElements)
				if(element.Name == oldName) {
					element.RenameProject(project.Name, project.FullName);
					return;
				}
		}
		/// <summary>
		/// Closes each project and empties the model.
		/// </summary>
		public void CloseSolution() {
			foreach(ProjectElement project in ProjectElements) {
				project.Close();
				RemoveNode(project);
			}
			ClearResolvingCache();
			_IsEmpty = true;
		}
		public void NotifyOnBuildBegin() {
			IsBuilding = true;
		}
		/// <summary>
		/// The build may have changed the assemblies the projects reference; what resolving found is dropped.
		/// </summary>
		public void NotifyOnBuildDone() {
			IsBuilding = false;
			ClearResolvingCache();
		}
		public IEnumerable AllProjects {
			get { return ProjectElements; }
		}
		public IEnumerable AllNamespaces {
			get {
				foreach(ProjectElement project in ProjectElements)
					foreach(Namespace namespaceNode in project.AllNamespaces)
						yield return namespaceNode;
			}
		}
	}
	/// <summary>
	/// The documents of the solution's miscellaneous-files project (files open outside any project).
	/// </summary>
	public class MiscFiles : LanguageElementCollectionBase {
		protected override NodeList CreateInstance() {
			return new MiscFiles();
		}
		public void AddFile(VisualStudioDocument document) {
			if(document != null && !Contains(document))
				Add(document);
		}
		public void RemoveFile(VisualStudioDocument document) {
			Remove(document);
		}
	}
}
