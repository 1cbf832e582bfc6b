namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A document of the host's project that the parser reads into a node (a source file): the project it was
	/// assigned to, otherwise the project it sits in.
	/// </summary>
	public abstract class VisualStudioDocument : LanguageElement {
		private IProjectElement _Project;
		public override IProjectElement Project {
			get { return _Project ?? base.Project; }
		}
		public void AssignProject(IProjectElement project) {
			_Project = project;
		}
	}
}
