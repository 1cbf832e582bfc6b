using System;

namespace DevExpress.SolriNex.StructuralParser {
	public partial class SolutionElement {
		int _SymbolsSyncDisabledCounter;

		/// <summary>
		/// The projects of the solution.
		/// </summary>
		public NodeList ProjectElements {
			get {
				NodeList projects = new NodeList(NodeCount);
				for(int i = 0; i < NodeCount; i++)
					if(Nodes[i] is ProjectElement)
						projects.Add(Nodes[i]);
				return projects;
			}
		}
		/// <summary>
		/// The parsed file of the path in whichever project holds it; null when none does.
		/// </summary>
		public SourceFile FindSourceFile(string fullName) {
			foreach(ProjectElement project in ProjectElements) {
				SourceFile file = project.FindSourceFile(fullName);
				if(file != null)
					return file;
			}
			return null;
		}
		/// <summary>
		/// The project of the project file (the path without regard to case); null when the solution has none.
		/// </summary>
		public ProjectElement GetProjectByFullName(string fullName) {
			if(string.IsNullOrEmpty(fullName))
				return null;
			foreach(ProjectElement project in ProjectElements)
				if(string.Compare(project.FullName, fullName, StringComparison.OrdinalIgnoreCase) == 0)
					return project;
			return null;
		}
		/// <summary>
		/// Where the metadata of the assembly is cached for this solution (see AssemblyReferenceManager).
		/// </summary>
		public string GetAssemblyCachePath(string assemblyPath) {
			return AssemblyReferenceManager.Instance.GetAssemblyCachePath(this, assemblyPath);
		}
		/// <summary>
		/// Rebuilds the symbols of the files invalidated in each project, unless a search disabled the sync.
		/// </summary>
		public void SyncProjectSymbols() {
			if(_SymbolsSyncDisabledCounter > 0)
				return;
			foreach(ProjectElement project in ProjectElements)
				if(project.SourceModel != null)
					project.SourceModel.SyncProjectSymbols();
		}
		/// <summary>
		/// Each call is matched by one EnableProjectSymbolsSync; the projects' sources stop syncing meanwhile.
		/// </summary>
		public void DisableProjectSymbolsSync() {
			_SymbolsSyncDisabledCounter++;
			foreach(ProjectElement project in ProjectElements)
				if(project.SourceModel != null)
					project.SourceModel.DisableSymbolsSync();
		}
		public void EnableProjectSymbolsSync() {
			if(_SymbolsSyncDisabledCounter > 0)
				_SymbolsSyncDisabledCounter--;
			foreach(ProjectElement project in ProjectElements)
				if(project.SourceModel != null)
					project.SourceModel.EnableSymbolsSync();
		}
	}
}
