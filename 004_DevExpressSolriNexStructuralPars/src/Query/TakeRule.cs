/*
 * Rewrites a query whose clause after the from is a take into a Take call on the from's source.
 * The clause is removed. The call becomes the from's new source when clauses remain; otherwise it
 * is returned as the result.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    public class TakeRule : QueryTranslationRule {
        
        public TakeRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        public override bool Supports(LanguageElement element) {
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return false;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            TakeExpression take = queryExpression.DetailNodes[1] as TakeExpression;
            // The element type must also be TakeExpression, not only castable to it.
            return FromExpressionIsValid(from) && (take != null) && (take.ElementType == LanguageElementType.TakeExpression);
        }

        public override LanguageElement Execute(LanguageElement element) {
            //  {from-exp} take n 
            //    >>
            //  {from-exp}.Take(n)
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return element;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            TakeExpression take = queryExpression.DetailNodes[1] as TakeExpression;
            if(from.InExpressions == null || from.InExpressions.Count == 0)
                return element;
            InExpression inExpr = from.InExpressions[0] as InExpression;
            MethodCallExpression takeCall = CreateExtensionMethodCallExpression(inExpr.Expression, "Take", SourceRange.Empty, new TypeReferenceExpression[0]);
            // The count is passed as a plain argument rather than a lambda, and omitted when
            // absent. Example: from s in xs take 2 gives xs.Take(2), returned alone since only the
            // from remains.
            if(take.Expression != null)
                takeCall.AddArgument(take.Expression);
            queryExpression.RemoveDetailNode(take);
            if(queryExpression.DetailNodeCount > 1) {
                inExpr.Expression = takeCall;
                return queryExpression;
            } else
                return takeCall;
        }
    }
}
