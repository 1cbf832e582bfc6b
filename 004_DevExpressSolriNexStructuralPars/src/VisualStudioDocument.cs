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
		/// <summary>
		/// The range a ranged parse is reading again, empty when none is.
		/// </summary>
		public SourceRange InvalidatedRange { get; private set; }
		/// <summary>
		/// A ranged parse starts: the nodes inside the range are dropped, the parse puts new ones in their place.
		/// </summary>
		public void InvalidateRange(SourceRange range) {
			InvalidatedRange = range;
			for(int i = NodeCount - 1; i >= 0; i--) {
				LanguageElement node = (LanguageElement)Nodes[i];
				if(range.Contains(node.Range))
					RemoveNode(node);
			}
		}
		/// <summary>
		/// A ranged parse ended; the document's range reaches the end of what it read.
		/// </summary>
		public void RangedParseComplete(SourceRange range, LanguageElement parsed) {
			InvalidatedRange = SourceRange.Empty;
			if(parsed != null && parsed != this && Range.End < parsed.Range.End)
				SetEnd(parsed.Range.End);
		}
	}
}
