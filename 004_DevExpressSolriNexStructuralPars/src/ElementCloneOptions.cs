namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The parts around a declaration that its whole block takes in (LanguageElement.GetFullBlockCoordinates).
	/// </summary>
	[System.Flags]
	public enum BlockElements {
		Attributes = 1,
		Comments = 2,
		Default = Attributes | Comments,
		Braces = 4,
		BeginBlock = 8,
		EndBlock = 16,
		SemiColon = 32,
	}
	/// <summary>
	/// Settings for cloning an element: with KeepAccessSpecifierTemplate a cloned member keeps a link
	/// to the member it was cloned from. Default clones with no such link.
	/// </summary>
	public class ElementCloneOptions {
		public static readonly ElementCloneOptions Default = new ElementCloneOptions();
		private bool _KeepAccessSpecifierTemplate;
		private bool _CloneNodes = true;
		/// <summary>
		/// False copies an element without its nodes (its detail nodes are copied still).
		/// </summary>
		public bool CloneNodes {
			get { return _CloneNodes; }
			set { _CloneNodes = value; }
		}
		public bool KeepAccessSpecifierTemplate {
			get { return _KeepAccessSpecifierTemplate; }
			set { _KeepAccessSpecifierTemplate = value; }
		}
	}
}
