namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Indices of the node images of the code structure (an element's ImageIndex): the images of
	/// expressions and declarations, of statements, of the editor's code elements and of the
	/// refactoring elements. Only the images the elements use are named.
	/// </summary>
	public enum LanguageElementImage {
		Element,
		Expression,
		Operator,
		ConstructorCall,
		TypeParameter,
	}
	public enum CodeImage {
		Dim = 64,
		Assignment,
		AddHandler,
	}
	public enum VSCodeElementIndicies {
		If = 96,
		Run,
		GreenArrow,
		StopSign,
		SmallArrow,
		BlueMethod,
	}
	public enum RefactorImages {
		Parameter = 128,
		MethodGroup,
	}
	/// <summary>
	/// The element types of the lite statement nodes that stand for a part of a larger statement
	/// (a case of a select, a clause of a case, a catch or finally block of a try).
	/// </summary>
	public static class LiteLanguageElementType {
		public const LanguageElementType Case = LanguageElementType.Case;
		public const LanguageElementType CaseClause = LanguageElementType.CaseClause;
		public const LanguageElementType Catch = LanguageElementType.Catch;
		public const LanguageElementType Finally = LanguageElementType.Finally;
	}
}
