/*
 * Matches references to an event declaration. Expressions that the language service reports as
 * basic event expressions are matched by the event name it extracts from them. All other elements
 * fall back to the base precondition checks.
 */
using DevExpress.SolriNex.Core;
namespace DevExpress.SolriNex.StructuralParser {
	public class EventSearcher : SimpleSearcher {
		public EventSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
		}
		protected override bool CheckPreConditions(IElement element, IElement declaration) {
			if(element == null || declaration == null)
				return false;
			if(!ParserServices.LanguageService.IsBasicEventExpression(element as IExpression))
				return base.CheckPreConditions(element, declaration);
			if(!IsValidElement(element))
				return false;
			if(!(element is IExpression))
				return false;
			string name = ParserServices.LanguageService.GetBasicEventName(element as IExpression);
			if(!NamesMatch(declaration, name))
				return false;
			return true;
		}
		public override bool Supports(IElement declaration) {
			return ElementFilters.IsEvent(declaration);
		}
	}
}
