
/*
 * Contract for a rule over LanguageElement trees: Supports tests an element, Execute returns an
 * element, and EnumerationMode picks the walk.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	public interface ISourceTreeModificationRule
	{
		bool Supports(LanguageElement element);
		LanguageElement Execute(LanguageElement element);
		SourceTreeEnumerationMode EnumerationMode { get; }
	}
}
