/*
 * Rewrites a query whose clause after the from is an orderby into a chain of OrderBy/ThenBy calls
 * on the from's source, one call per ordering key. Each call takes a lambda over the from's range
 * variable. The orderby is then removed. If other clauses remain, the chain becomes the from's new
 * source and the query is returned for further rules; otherwise the chain itself is the result.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    public class OrderByRule : QueryTranslationRule {
        public OrderByRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        /// <summary>
        /// Picks the method for key i: the first key gets OrderBy and later keys get ThenBy, with
        /// Descending appended for descending keys. For example, orderby a descending, b gives
        /// OrderByDescending and then ThenBy.
        /// </summary>
        private string GetExtMethodName(OrderingExpression orderingExpr, int i) {
            string result = "OrderBy";
            if(i > 0)
                result = "ThenBy";
            if(orderingExpr.Order == OrderingType.Descending)
                result += "Descending";
            return result;
        }
        /// <summary>
        /// The first key's call is made on the from's source, or with a null qualifier when there
        /// is no in-expression. Each later call is made on the previous call, which is how the
        /// chain forms.
        /// </summary>
        private MethodCallExpression GetExtensionMethodCall(InExpression inExpr, Expression qualifier, string extMethodName, int i) {
            if(i == 0) {
                MethodCallExpression selectMethodCall;
                if(inExpr!=null)
                    selectMethodCall = CreateExtensionMethodCallExpression(inExpr.Expression, extMethodName, SourceRange.Empty, new TypeReferenceExpression[0]);
                else
                    selectMethodCall = CreateExtensionMethodCallExpression(null, extMethodName, SourceRange.Empty, new TypeReferenceExpression[0]);
                return selectMethodCall;
            } else
                return CreateExtensionMethodCallExpression(qualifier, extMethodName, SourceRange.Empty, false, new TypeReferenceExpression[0]);
        }
        public override bool Supports(LanguageElement element) {
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return false;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            OrderByExpression orderBy = queryExpression.DetailNodes[1] as OrderByExpression;
            return FromExpressionIsValid(from) && orderBy != null;
        }
        public override LanguageElement Execute(LanguageElement element) {
            //  {from-exp} order by {key1}, {key2}, ... 
            //    >>
            //  {from-exp}.OrderBy(s => s.{key1}).ThenBy(s => s.{key2}) .. 
            QueryExpression queryExpression = element as QueryExpression;
            // Only the type is checked here. The lines below rely on Supports having confirmed a
            // from and an orderby in the first two detail nodes.
            if(queryExpression == null)
                return element;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            OrderByExpression orderBy = queryExpression.DetailNodes[1] as OrderByExpression;
            if(from.InExpressions == null || from.InExpressions.Count == 0)
                return element;
            InExpression inExpr = from.InExpressions[0] as InExpression;
            string queryIdentName = inExpr.QueryIdent.Name;
            SourceRange queryIdentSourceRange = inExpr.QueryIdent.NameRange;
            TypeReferenceExpression queryIdentTypeReference = inExpr.QueryIdent.MemberTypeReference;
            MethodCallExpression orderByCall = null;
            Expression qualifier = null;
            for(int i = 0; i < orderBy.Orderings.Count; i++) {
                OrderingExpression orderingExpr = orderBy.Orderings[i] as OrderingExpression;
                string extMethodName = GetExtMethodName(orderingExpr, i);
                orderByCall = GetExtensionMethodCall(inExpr, qualifier, extMethodName, i);
                // Every key's lambda reuses the same range variable name, type and range.
                LambdaExpression orderByLambda = CreateLambdaExpression(queryIdentTypeReference, queryIdentName, queryIdentSourceRange, orderingExpr.Ordering);
                orderByCall.AddArgument(orderByLambda);
                qualifier = orderByCall;
            }
            queryExpression.RemoveDetailNode(orderBy);
            // Example: from s in xs orderby s.A, s.B descending select s yields xs.OrderBy(s =>
            // s.A).ThenByDescending(s => s.B). Because from and select remain, that chain replaces
            // xs and the query is returned.
            if(queryExpression.DetailNodeCount > 1) {
                if(inExpr != null)
                    inExpr.Expression = orderByCall;
                return queryExpression;
            } else
                return orderByCall;
        }
    }
}
