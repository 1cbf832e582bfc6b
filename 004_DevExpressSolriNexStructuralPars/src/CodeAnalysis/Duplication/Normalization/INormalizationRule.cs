/*
 * Declares two interfaces in the duplication normalization namespace. The first is a provider that
 * hands out a resolver, resolved scopes, variable caches and the first declaration, first
 * reference or list of references of a variable in a scope. The second is a rule: Supports tests
 * an element, Execute returns an element, and EnumerationMode picks how the tree is walked.
 */
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization
{
	/// <summary>
	/// EditorBrowsable(Never) only hides the provider from IntelliSense completion; it stays public
	/// and usable from code.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public interface INormalizationResolverProvider
	{
		ISourceTreeResolver RequestResolver();
		ScopeResolveResult RequestResolvedScope(IElement element);
		VariablesCache RequestVariablesCache(IElement element);
		IElement GetFirstDeclaration(IExpression expr);
		IElement GetFirstReference(IElement scope, IBaseVariable variable);
		System.Collections.Generic.IEnumerable<IElement> GetReferences(IElement scope, IBaseVariable local);
		/// <summary>
		/// This overload differs from the one above only by an int count argument.
		/// </summary>
		System.Collections.Generic.IEnumerable<IElement> GetReferences(IElement scope, IBaseVariable local, int count);
	}
}

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization
{
	public interface INormalizationRule
	{
		bool Supports(IElement element);
		IElement Execute(IElement element);
		SourceTreeEnumerationMode EnumerationMode { get; }
		/// <summary>
		/// Normalizer has a setter, so a SourceTreeNormalizer can be attached to a rule after the
		/// rule is constructed.
		/// </summary>
		SourceTreeNormalizer Normalizer { get; set; }
	}
}
