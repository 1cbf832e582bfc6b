namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// extern "C" declarations (C++): the declarations it gives a linkage, written in braces or not,
	/// are its nodes.
	/// </summary>
	public class ExternDeclaration : LanguageElement, IExternDeclaration {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ExternDeclaration; }
		}
		public bool HasBrackets { get; set; }
	}
}
