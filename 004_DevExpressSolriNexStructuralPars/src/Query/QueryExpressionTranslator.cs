/*
 * Rewrites query expressions by applying a fixed list of translation rules, each holding a
 * reference back to this translator for its iterator binder and settings. After the rules run, the
 * binder resolves transparent identifiers in the result. The binder is cleared on every exit, so
 * registered iterators never carry over between Translate calls.
 */
using System;
using DevExpress.SolriNex.Diagnostics.General;
namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class QueryExpressionTranslator : SourceTreeModifier
	{
		private bool _SimplifySelectExpressions;
		private TransparentIdentifierBinder _IteratorBinder;
		public QueryExpressionTranslator()
		{
			// Select simplification is on for every language except Basic; AggregateQueryRule
			// turns it on for its nested translations.
			_SimplifySelectExpressions = !ParserServices.LanguageService.IsBasic;
			_IteratorBinder = new TransparentIdentifierBinder();
			SetRules(LoadTranslationRules());
		}
		private SourceTreeModificationRuleCollection LoadTranslationRules()
		{
			SourceTreeModificationRuleCollection rules = new SourceTreeModificationRuleCollection();
			rules.Add(new AggregateQueryRule(this));
			rules.Add(new SplitFromDeclarationsRule(this));
			rules.Add(new SplitLetDeclarationsRule(this));
			rules.Add(new RepalceContinuationsRule(this));
			if(ParserServices.LanguageService.IsCSharp)
			{
				rules.Add(new ExplicitRangeVariableTypeRule(this));
				rules.Add(new DegenerateRule(this));
			}
			rules.Add(new FromLetWhereJoinOrderbyRule(this));
			return rules;
		}
		public override LanguageElement Translate(LanguageElement element)
		{
			try
			{
				LanguageElement translated = base.Translate(element);
				_IteratorBinder.ProcessTransparentIdentifiers(translated);
				return translated;
			}
			catch(Exception ex)
			{
				// Any exception is logged and turns into a null result, which callers such as
				// CreateQualifier must tolerate.
				Log.SendException(ex);
				return null;
			}
			finally
			{
				_IteratorBinder.Clear();
			}
		}
		internal bool SimplifySelectExpressions
		{
			get { return _SimplifySelectExpressions; }
			set { _SimplifySelectExpressions = value; }
		}
		internal TransparentIdentifierBinder IteratorBinder { get { return _IteratorBinder; } }
	}
}
