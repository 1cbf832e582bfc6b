/*
 * Rewrites simple query-expression trees into extension-method call trees. DegenerateRule accepts
 * a query made of exactly a single-variable from clause followed by a select, and returns a Select
 * call on the source whose lambda takes the range variable and yields the selected elements.
 * DistinctRule accepts a from clause followed by distinct and wraps the from's source in a
 * Distinct call. It then removes the distinct node and either returns the bare call or rewrites
 * the from's source in place, so later rules continue on the shortened query.
 */
namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class DegenerateRule: QueryTranslationRule
	{
		public DegenerateRule(QueryExpressionTranslator translator): base(translator)
		{}
		/// <summary>
		/// Passes only a query whose two detail nodes are, in order, a from with one range variable
		/// and a select; a where, a second from or two range variables in one from all fail.
		/// </summary>
		public override bool Supports(LanguageElement element)
		{
			QueryExpression queryExpr = element as QueryExpression;
			if(queryExpr == null)
				return false;
			NodeList details = queryExpr.DetailNodes;
			int count = details.Count;
			if(count != 2)
				return false;
			FromExpression fromExpr = details[0] as FromExpression;
			// The element-type check rejects a node whose cast to FromExpression succeeds but
			// whose element type is a different kind.
			if(fromExpr == null || fromExpr.ElementType != LanguageElementType.FromExpression)
				return false;
			if(fromExpr.InExpressions == null || fromExpr.InExpressions.Count != 1)
				return false;
			SelectExpression selectExpr = details[1] as SelectExpression;
			return selectExpr != null;
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			// Relies on Supports having passed, since the indexes and the range-variable list are
			// not checked again here.
			QueryExpression queryExpr = element as QueryExpression;
			if(queryExpr == null)
				return element;
			NodeList details = queryExpr.DetailNodes;
			FromExpression fromExpr = details[0] as FromExpression;
			SelectExpression selectExpr = details[1] as SelectExpression;
			// Only the first range variable of the from clause is used; Supports ensures that
			// exactly one exists.
			InExpression inExpr = fromExpr.InExpressions[0] as InExpression;
			// For "from x in xs select x.A" this builds xs.Select(x => x.A), with x keeping its
			// declared type and name range.
			MethodCallExpression res = CreateExtensionMethodCallExpression(inExpr.Expression, "Select", SourceRange.Empty);
			TypeReferenceExpression[] lambdaParamTypes = new TypeReferenceExpression[] { inExpr.QueryIdent.MemberTypeReference };
			string[] lambdaParamNames = new string[] { inExpr.QueryIdent.Name };
			SourceRange[] lambdaParamNameRanges = new SourceRange[] { inExpr.QueryIdent.NameRange };
			LambdaExpression lambdaExpr = CreateLambdaExpression(lambdaParamTypes, lambdaParamNames, lambdaParamNameRanges, selectExpr.ReturnedElements);
			res.AddArgument(lambdaExpr);
			return res;
		}
	}
	public class DistinctRule: QueryTranslationRule
	{
		public DistinctRule(QueryExpressionTranslator translator): base(translator)
		{}
		/// <summary>
		/// Only the first two detail nodes are inspected, so more clauses may follow the distinct.
		/// </summary>
		public override bool Supports(LanguageElement element)
		{
			QueryExpression queryExpr = element as QueryExpression;
			if(queryExpr == null || queryExpr.DetailNodeCount < 2)
				return false;
			FromExpression fromExpr = queryExpr.DetailNodes[0] as FromExpression;
			DistinctExpression distExpr = queryExpr.DetailNodes[1] as DistinctExpression;
			return FromExpressionIsValid(fromExpr) && distExpr != null;
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			QueryExpression queryExpr = element as QueryExpression;
			if(queryExpr == null || queryExpr.DetailNodeCount < 2)
				return element;
			FromExpression fromExpr = queryExpr.DetailNodes[0] as FromExpression;
			DistinctExpression distExpr = queryExpr.DetailNodes[1] as DistinctExpression;
			if(fromExpr.InExpressions == null || fromExpr.InExpressions.Count == 0)
				return element;
			InExpression inExpr = fromExpr.InExpressions[0] as InExpression;
			MethodCallExpression res = CreateExtensionMethodCallExpression(inExpr.Expression, "Distinct", SourceRange.Empty);
			// The distinct node is removed before counting, so only the from remains when distinct
			// was the last clause.
			queryExpr.RemoveDetailNode(distExpr);
			// With clauses left, "from x in xs distinct where P(x)" becomes "from x in
			// xs.Distinct() where P(x)"; with none left, "from x in xs distinct" yields just
			// xs.Distinct().
			if(queryExpr.DetailNodeCount > 1) {
				inExpr.Expression = res;
				return queryExpr;
			}
			else {
				return res;
			}
		}
	}
}
