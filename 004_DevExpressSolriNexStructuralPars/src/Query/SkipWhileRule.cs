/*
 * Rewrites a query whose clause after the from is a skip while into a SkipWhile call on the from's
 * source. The predicate is wrapped in a lambda over the from's range variable. The clause is then
 * removed. If clauses remain, the call becomes the from's new source and the query goes on to
 * other rules; otherwise the call alone is returned.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    public class SkipWhileRule : QueryTranslationRule {
        public SkipWhileRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        /// <summary>
        /// With a range variable, the predicate becomes a lambda taking that variable. Without one,
        /// the raw predicate is passed, or nothing when the predicate is null.
        /// </summary>
        private void AddArgumentsIntoExtensionMethodCall(MethodCallExpression extensionMethodCall, SkipWhileExpression skipExpr, InExpression inExpr) {
            QueryIdent queryIdent = inExpr.QueryIdent;
            if(queryIdent != null) {
                LambdaExpression lambda = CreateLambdaExpression(queryIdent.MemberTypeReference, queryIdent.Name, queryIdent.NameRange, skipExpr.Expression);
                extensionMethodCall.AddArgument(lambda);
            } else if(skipExpr.Expression != null)
                extensionMethodCall.AddArgument(skipExpr.Expression);
        }

        public override bool Supports(LanguageElement element) {
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return false;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            SkipWhileExpression skipWhile = queryExpression.DetailNodes[1] as SkipWhileExpression;
            return FromExpressionIsValid(from) && (skipWhile != null) && (skipWhile.ElementType == LanguageElementType.SkipWhileExpression);
        }

        public override LanguageElement Execute(LanguageElement element) {
            //  {from-exp} skip while {exp} 
            //    >>
            //  {from-exp}.SkipWhile(s => {exp})
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return element;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            SkipWhileExpression skipWhile = queryExpression.DetailNodes[1] as SkipWhileExpression;
            if(from.InExpressions == null || from.InExpressions.Count == 0)
                return element;
            InExpression inExpr = from.InExpressions[0] as InExpression;
            // Example: from s in xs skip while s < 5 select s turns xs into xs.SkipWhile(s => s <
            // 5), and the query keeps from and select.
            MethodCallExpression skipWhileCall = CreateExtensionMethodCallExpression(inExpr.Expression, "SkipWhile", SourceRange.Empty, new TypeReferenceExpression[0]);
            AddArgumentsIntoExtensionMethodCall(skipWhileCall, skipWhile, inExpr);
            queryExpression.RemoveDetailNode(skipWhile);
            if(queryExpression.DetailNodeCount > 1) {
                inExpr.Expression = skipWhileCall;
                return queryExpression;
            } else
                return skipWhileCall;
        }
    }
}
