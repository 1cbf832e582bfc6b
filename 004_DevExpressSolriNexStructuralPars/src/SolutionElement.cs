namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The solution, root of the source model: FilePath is the solution file, its nodes are its projects.
	/// </summary>
	public class SolutionElement : PathElement, ISolutionElement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Solution; }
		}
		public IProjectElementCollection Projects {
			get {
				LiteProjectElementCollection projects = new LiteProjectElementCollection(NodeCount);
				for(int i = 0; i < NodeCount; i++)
					if(Nodes[i] is IProjectElement)
						projects.Add(Nodes[i]);
				return projects;
			}
		}
	}
}
