namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An assembly a project references, as the model's elements see it (AssemblyReference is its implementation).
	/// </summary>
	public interface IAssemblyReference : IElement {
	}
	/// <summary>
	/// The symbols of a project's sources and referenced assemblies that its lookups go through
	/// (ProjectSourceModelCache is its implementation).
	/// </summary>
	public interface IProjectSourceModelCache : IElement {
	}
	/// <summary>
	/// A language's generator of code text from elements (LanguageParserBase.GetCodeGenerator).
	/// </summary>
	public abstract class CodeGen {
	}
}
