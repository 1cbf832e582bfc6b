/*
 * Rewrites a query whose clause after the from is a take while into a TakeWhile call on the from's
 * source. The predicate is wrapped in a lambda over the from's range variable. The clause is then
 * removed. If clauses remain, the call becomes the from's new source and the query goes on to
 * other rules; otherwise the call alone is returned.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    public class TakeWhileRule : QueryTranslationRule {
        
        public TakeWhileRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        /// <summary>
        /// With a range variable, the predicate becomes a lambda taking that variable. Without one,
        /// the raw predicate is passed, or nothing when the predicate is null.
        /// </summary>
        private void AddArgumentsIntoExtensionMethodCall(MethodCallExpression extensionMethodCall, TakeWhileExpression takeExpr, InExpression inExpr) {
            QueryIdent queryIdent = inExpr.QueryIdent;
            if(queryIdent != null) {
                LambdaExpression lambda = CreateLambdaExpression(queryIdent.MemberTypeReference, queryIdent.Name, queryIdent.NameRange, takeExpr.Expression);
                extensionMethodCall.AddArgument(lambda);
            } else if(takeExpr.Expression != null)
                extensionMethodCall.AddArgument(takeExpr.Expression);
        }

        public override bool Supports(LanguageElement element) {
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return false;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            TakeWhileExpression takeWhile = queryExpression.DetailNodes[1] as TakeWhileExpression;
            return FromExpressionIsValid(from) && (takeWhile != null) && (takeWhile.ElementType == LanguageElementType.TakeWhileExpression);
        }

        public override LanguageElement Execute(LanguageElement element) {
            //  {from-exp} take while {exp} 
            //    >>
            //  {from-exp}.TakeWhile(s => {exp})
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return element;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            TakeWhileExpression takeWhile = queryExpression.DetailNodes[1] as TakeWhileExpression;
            if(from.InExpressions == null || from.InExpressions.Count == 0)
                return element;
            InExpression inExpr = from.InExpressions[0] as InExpression;
            // Example: from s in xs take while s < 5 select s turns xs into xs.TakeWhile(s => s <
            // 5), and the query keeps from and select.
            MethodCallExpression takeWhileCall = CreateExtensionMethodCallExpression(inExpr.Expression, "TakeWhile", SourceRange.Empty, new TypeReferenceExpression[0]);
            AddArgumentsIntoExtensionMethodCall(takeWhileCall, takeWhile, inExpr);
            queryExpression.RemoveDetailNode(takeWhile);
            if(queryExpression.DetailNodeCount > 1) {
                inExpr.Expression = takeWhileCall;
                return queryExpression;
            } else
                return takeWhileCall;
        }

    }
}
