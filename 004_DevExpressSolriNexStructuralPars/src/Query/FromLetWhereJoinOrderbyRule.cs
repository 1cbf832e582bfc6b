/*
 * Dispatches a query step to the first rule in a fixed list that accepts it. The constructor
 * builds the list once, and every rule shares this rule's translator. Supports and Execute both
 * scan the list in insertion order, so the earliest accepting rule wins and reordering the Add
 * calls changes which translation runs. Execute does not repeat the QueryExpressionBase check and
 * returns the element unchanged when no rule matches.
 */
namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class FromLetWhereJoinOrderbyRule: QueryTranslationRule
	{
		/// <summary>
		/// Ordered sub-rules; position decides priority when several accept the same element.
		/// </summary>
		private SourceTreeModificationRuleCollection _Rules;
		public FromLetWhereJoinOrderbyRule(QueryExpressionTranslator translator): base(translator)
		{
			_Rules = new SourceTreeModificationRuleCollection();
			_Rules.Add(new AggregateOperatorRule(Translator));
			_Rules.Add(new SelectRule(Translator));
			_Rules.Add(new FromRule(Translator));
			_Rules.Add(new LetRule(Translator));
			_Rules.Add(new DistinctRule(Translator));
			_Rules.Add(new TakeRule(Translator));
			_Rules.Add(new TakeWhileRule(Translator));
			_Rules.Add(new SkipRule(Translator));
			_Rules.Add(new SkipWhileRule(Translator));
			_Rules.Add(new WhereRule(Translator));
			_Rules.Add(new JoinRule(Translator));
			_Rules.Add(new OrderByRule(Translator));
			_Rules.Add(new GroupByRule(Translator));
		}
		/// <summary>
		/// Returns null for null input or when no rule accepts; every item is cast to
		/// QueryTranslationRule by the foreach, so any other item type would throw
		/// InvalidCastException.
		/// </summary>
		private QueryTranslationRule FindRule(SourceTreeModificationRuleCollection rules, LanguageElement element)
		{
			if(rules == null || element == null)
				return null;
			foreach(QueryTranslationRule rule in rules)
				if(rule.Supports(element))
					return rule;
			return null;
		}
		public override bool Supports(LanguageElement element)
		{
			QueryExpressionBase queryStep = element as QueryExpressionBase;
			if (queryStep == null)
				return false;
			return FindRule(_Rules, element) != null;
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			QueryTranslationRule rule = FindRule(_Rules, element);
			if(rule != null)
				return rule.Execute(element);
			return element;
		}
	}
}
