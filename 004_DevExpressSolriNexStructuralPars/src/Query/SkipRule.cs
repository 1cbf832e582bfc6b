/*
 * Rewrites a query whose clause after the from is a skip into a Skip call on the from's source.
 * The clause is removed. If clauses remain, the call becomes the from's new source and the query
 * is returned; otherwise the call is the result.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    public class SkipRule : QueryTranslationRule {
        public SkipRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        public override bool Supports(LanguageElement element) {
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return false;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            SkipExpression skip = queryExpression.DetailNodes[1] as SkipExpression;
            // The cast alone is not enough: the element type must also be SkipExpression.
            return FromExpressionIsValid(from) && (skip != null) && (skip.ElementType == LanguageElementType.SkipExpression);
        }

        public override LanguageElement Execute(LanguageElement element) {
            //  {from-exp} skip n 
            //    >>
            //  {from-exp}.Skip(n)
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return element;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            SkipExpression skip = queryExpression.DetailNodes[1] as SkipExpression;
            if(from.InExpressions == null || from.InExpressions.Count == 0)
                return element;
            InExpression inExpr = from.InExpressions[0] as InExpression;
            MethodCallExpression skipCall = CreateExtensionMethodCallExpression(inExpr.Expression, "Skip", SourceRange.Empty, new TypeReferenceExpression[0]);
            // The count goes in as a plain argument, not a lambda, and without one the call has no
            // arguments. Example: from s in xs skip 3 select s turns xs into xs.Skip(3).
            if(skip.Expression != null)
                skipCall.AddArgument(skip.Expression);
            queryExpression.RemoveDetailNode(skip);
            if(queryExpression.DetailNodeCount > 1) {
                inExpr.Expression = skipCall;
                return queryExpression;
            } else
                return skipCall;
        }
    }
}
