/*
 * Translates a query made of nothing but one aggregate clause into a method-call expression.
 * CreateQualifier rebuilds the aggregate's in expressions and query operators as a separate query
 * and runs it through a new translator; the result becomes the receiver of the aggregate calls.
 * With at most one into target the result is one call. With several it is an object creation
 * holding one member initializer per target. Derived rules override the two translation paths.
 */
namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class AggregateQueryRule : QueryTranslationRule
	{
		public AggregateQueryRule(QueryExpressionTranslator translator) : base(translator) { }
		private string GetAggregateFunctionName(LanguageElement intoTarget)
		{
			if(intoTarget == null)
				return string.Empty;
			if(intoTarget is QueryIdent)
			{
				QueryIdent query = (QueryIdent)intoTarget;
				Expression int2Val = query.Expression;
				if(int2Val == null)
					return string.Empty;
				return int2Val.Name;
			}
			return intoTarget.Name;
		}
		private MethodCallExpression GetAggregateFunction(LanguageElement intoTarget)
		{
			if(intoTarget == null)
				return null;
			if(intoTarget is MethodCallExpression)
				return (MethodCallExpression)intoTarget;
			if(intoTarget is QueryIdent)
			{
				QueryIdent query = (QueryIdent)intoTarget;
				return query.Expression as MethodCallExpression;
			}
			return null;
		}
		private FromExpression CreateFromExpression(AggregateExpression aggrExpr)
		{
			FromExpression compositeFrom = new FromExpression();
			// Entries of InExpressions that are not InExpression are skipped, so the new from
			// clause can hold fewer ranges than the aggregate.
			for(int i = 0, c = aggrExpr.InExpressions.Count; i < c; i++)
			{
				InExpression inExpr = aggrExpr.InExpressions[i] as InExpression;
				if(inExpr != null)
					compositeFrom.AddInExpression(inExpr);
			}
			return compositeFrom;
		}
		private ImplicitVariable GetTemporaryVariable(AggregateExpression aggrExpr)
		{
			// Null when the inner query could not be translated; otherwise the qualifier is also
			// attached as a detail node of the variable.
			Expression qualifier = CreateQualifier(aggrExpr);
			if (qualifier == null)
				return null;
			ImplicitVariable tempVar = new ImplicitVariable("tempVar", qualifier);
			AddDetailNodeIfNeeded(tempVar, qualifier);
			return tempVar;
		}
		/// <summary>
		/// The nested translator has its own iterator binder, which it clears when done, so the
		/// outer translation's registered iterators are untouched. The result is null when
		/// translation throws, because Translate then logs and returns null, or when the result is
		/// not an Expression.
		/// </summary>
		protected Expression CreateQualifier(AggregateExpression aggrExpr)
		{
			QueryExpression queryExpression = new QueryExpression();
			queryExpression.AddDetailNode(CreateFromExpression(aggrExpr));
			if(aggrExpr.QueryOperators != null)
				for(int i = 0; i < aggrExpr.QueryOperators.Count; i++)
					queryExpression.AddDetailNode(aggrExpr.QueryOperators[i]);
			QueryExpressionTranslator translator = new QueryExpressionTranslator();
			translator.SimplifySelectExpressions = true;
			return translator.Translate(queryExpression) as Expression;
		}
		/// <summary>
		/// Example: for into Sum(x.Price) with iterator x the result is (inner).Sum(x =&gt;
		/// x.Price), with the inner query parenthesized because addParens is true.
		/// </summary>
		protected virtual LanguageElement TranslateWithSingleIntoTarget(TransparentIdentifierBinder binder, AggregateExpression aggrExpr)
		{
			Expression queryExpression = CreateQualifier(aggrExpr);
			SourceRange nameRange;
			TypeReferenceExpression type;
			string name = binder.RegisterIterator(aggrExpr.InExpressions, out type, out nameRange);
			LanguageElement intoTarget = aggrExpr.IntoElements != null && aggrExpr.IntoElements.Count > 0 ? aggrExpr.IntoElements[0] : null;
			return CreateInitializerFromIntoTarget(queryExpression, type, name, nameRange, intoTarget, true) as LanguageElement;
		}
		protected virtual LanguageElement TranslateWithMultiIntoTargets(TransparentIdentifierBinder binder, AggregateExpression aggrExpr)
		{
			ImplicitVariable tmpVar = GetTemporaryVariable(aggrExpr);
			Expression qualifierExpr = null;
			// The variable's expression is parenthesized here and handed to ProcessIntoTargets as
			// the qualifier, which adds no parentheses of its own.
			if(tmpVar != null)
				qualifierExpr = new ParenthesizedExpression(tmpVar.Expression);
			SourceRange nameRange;
			TypeReferenceExpression type;
			string name = binder.RegisterIterator(aggrExpr.InExpressions, out type, out nameRange);
			return FormAnonymousTypeIfNeeded(qualifierExpr, type, name, nameRange, aggrExpr.IntoElements);
		}
		public override bool Supports(LanguageElement element)
		{
			QueryExpression sql = element as QueryExpression;
			if(sql == null)
				return false;
			if(sql.DetailNodeCount != 1)
				return false;
			AggregateExpression aggrExpr = sql.DetailNodes[0] as AggregateExpression;
			return aggrExpr != null;
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			QueryExpression sql = element as QueryExpression;
			if(sql == null)
				return element;
			// Relies on Supports having confirmed that the single detail node is an aggregate.
			AggregateExpression aggrExpr = sql.DetailNodes[0] as AggregateExpression;
			if((aggrExpr.IntoElements == null) || (aggrExpr.IntoElements.Count <= 1))
				return TranslateWithSingleIntoTarget(Translator.IteratorBinder, aggrExpr);
			return TranslateWithMultiIntoTargets(Translator.IteratorBinder, aggrExpr);
		}
	}
}
