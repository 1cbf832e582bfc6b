/*
 * Turns a query continuation into a nested query. Every clause before the into moves into a new
 * inner query, and the into itself is dropped. A new from is then put in front of the clauses that
 * followed; it ranges over the parenthesized inner query, with a range variable made from the
 * into. Supports needs a from first and an into expression reported in the element.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    public class RepalceContinuationsRule : QueryTranslationRule {

        public RepalceContinuationsRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        public override bool Supports(LanguageElement element) {
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount == 0)
                return false;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            if(from == null || from.ElementType != LanguageElementType.FromExpression)
                return false;
            return Contains(element, LanguageElementType.IntoExpression);
        }

        public override LanguageElement Execute(LanguageElement element) {
            //  {from-exp} {left-part-of-from-exp} into qi {right-part-of-from-exp} 
            //    >>
            //  from qi in ({from-exp} {left-part-of-from-exp}).{right-part-of-from-exp}
            QueryExpression queryExpression = element as QueryExpression;
            if (queryExpression == null)
                return element;
            LanguageElement fromMember = null;
            QueryExpression fromMemberQueryExpr = new QueryExpression();
            IntoExpression intoExpr = null;
            int count = queryExpression.DetailNodeCount;
            // The count is taken before the loop because each pass removes the front node, so
            // index 0 always reads the next clause.
            for (int i = 0; i < count; i++) {
                fromMember = queryExpression.DetailNodes[0] as LanguageElement;
                queryExpression.RemoveDetailNode(fromMember);
                if (fromMember is IntoExpression) {
                    intoExpr = (IntoExpression)fromMember;
                    break;
                } else
                    fromMemberQueryExpr.AddDetailNode(fromMember);
            }
            FromExpression newFromExpr = new FromExpression();
            QueryIdent queryIdent = CreateQueryIdent(intoExpr);
            // Example: from s in xs select s.A into t where t > 0 select t becomes from t in (from
            // s in xs select s.A) where t > 0 select t.
            ParenthesizedExpression parenthesizedExpr = new ParenthesizedExpression(fromMemberQueryExpr);
            InExpression inExpr = CreateInExpression(queryIdent, parenthesizedExpr);
            newFromExpr.AddInExpression(inExpr);
            queryExpression.InsertDetailNode(0, newFromExpr);
            return queryExpression;
        }
    }
}
