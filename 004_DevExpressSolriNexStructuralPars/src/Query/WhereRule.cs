/*
 * Rewrites a query whose clause after the from is a where into a Where call on the from's source.
 * The condition is wrapped in a lambda over the from's range variable. The where is then removed.
 * If clauses remain, the call becomes the from's new source and the query is returned; otherwise
 * the call is the result.
 */
using System.Linq;

namespace DevExpress.SolriNex.StructuralParser.Query {
    public class WhereRule : QueryTranslationRule {
        public WhereRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        /// <summary>
        /// Without a range variable, the call gets no argument at all.
        /// </summary>
        private void AddArgumentsIntoExtensionMethodCall(MethodCallExpression extensionMethodCall, WhereExpression whereExpr, InExpression inExpr) {
            QueryIdent queryIdent = inExpr.QueryIdent;
            if(queryIdent == null)
                return;
            LambdaExpression lambda = CreateLambdaExpression(queryIdent.MemberTypeReference, queryIdent.Name, queryIdent.NameRange, whereExpr.WhereClause);
            extensionMethodCall.AddArgument(lambda);
        }

        /// <summary>
        /// Requires at least two detail nodes: a valid from first, then a where.
        /// </summary>
        public override bool Supports(LanguageElement element) {
            QueryExpression queryExpression = element as QueryExpression;
            bool result = false;
            if(queryExpression != null && queryExpression.DetailNodeCount >= 2) {
                FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
                WhereExpression where = queryExpression.DetailNodes[1] as WhereExpression;
                result = FromExpressionIsValid(from) && where != null;
            }
            return result;
        }

        public override LanguageElement Execute(LanguageElement element) {
            //  {from-exp} where {exp} 
            //    >>
            //  {from-exp}.Where(s => {exp})
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return element;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            WhereExpression where = queryExpression.DetailNodes[1] as WhereExpression;
            if(from.InExpressions == null || from.InExpressions.Count == 0)
                return element;
            InExpression inExpr = from.InExpressions[0] as InExpression;
            // Example: from s in xs where s > 0 select s turns xs into xs.Where(s => s > 0) and
            // returns the query with from and select.
            MethodCallExpression whereCall = CreateExtensionMethodCallExpression(inExpr.Expression, "Where", SourceRange.Empty, new TypeReferenceExpression[0]);
            AddArgumentsIntoExtensionMethodCall(whereCall, where, inExpr);
            queryExpression.RemoveDetailNode(where);
            if(queryExpression.DetailNodeCount > 1) {
                inExpr.Expression = whereCall;
                return queryExpression;
            } else
                return whereCall;
        }
    }
}
