using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement
{
	/// <summary>
	/// What a cascade replacement does at each place a declaration reaches: whether references and
	/// interface qualifiers are visited too.
	/// </summary>
	public interface IElementInstruction
	{
		bool ProcessReferences { get; set; }
		bool ProcessInterfaceQualifiers { get; set; }
	}

	/// <summary>
	/// An instruction that gives the file changes for one target of a declaration; one made for a
	/// preview only shows them.
	/// </summary>
	public interface IElementProcessInstruction : IElementInstruction
	{
		FileChangeCollection GetChangesForTarget(SourceTreeResolver resolver, IElement declaration, IElement target);
		bool ForPreview { get; set; }
	}

	/// <summary>
	/// An instruction that tells whether the replacement is available at one target.
	/// </summary>
	public interface IElementAnalyzeInstruction : IElementInstruction
	{
		bool AnalyzeTarget(SourceTreeResolver resolver, IElement declaration, IElement target);
	}

	/// <summary>
	/// The changes to one document, found by its full name.
	/// </summary>
	public interface IDocChangeElement
	{
		string DocumentFullName { get; }
	}
}
