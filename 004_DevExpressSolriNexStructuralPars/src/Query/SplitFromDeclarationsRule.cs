/*
 * Splits a from clause with several in-parts into one clause per part, returned as an element
 * list. Ordinary in-parts each get their own from, and let-type parts become let clauses. Supports
 * accepts a valid from that has more than one part or whose single part is a let.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    public class SplitFromDeclarationsRule : QueryTranslationRule {
        public SplitFromDeclarationsRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        private ElementList SplitElement(FromExpression fromExpr) {
            int count = fromExpr.InExpressions.Count;
            ElementList elements = new ElementList();
            for(int i = 0; i < count; i++) {
                InExpression inExpr = fromExpr.InExpressions[i] as InExpression;
                // Example: a from with parts a in xs and b in ys becomes from a in xs followed by
                // from b in ys, in the original order.
                if(inExpr.InExpressionType == InExpressionType.InExpression) {
                    FromExpression newElement = new FromExpression();
                    newElement.AddInExpression(inExpr);
                    elements.AddNode(newElement);
                } else {
                    LetExpression newElement = new LetExpression();
                    // Only the name and the expression are carried into the new let; the part's
                    // type reference and name range are not.
                    QueryIdent queryIdent = new QueryIdent(inExpr.QueryIdent.Name);
                    queryIdent.Expression = inExpr.Expression;
                    newElement.AddDeclaration(queryIdent);
                    elements.AddNode(newElement);
                }
            }
            return elements;
        }

        public override bool Supports(LanguageElement element) {
            FromExpression fromExpr = element as FromExpression;
            if(!FromExpressionIsValid(fromExpr))
                return false;
            return fromExpr.InExpressions.Count > 1 || ((InExpression)fromExpr.InExpressions[0]).InExpressionType == InExpressionType.LetExpression;
        }

        public override LanguageElement Execute(LanguageElement element) {
            // from .. in exp_s let qi=exp_i >> 
            // from .. in exp_1 from qi in exp_2 ... from qi in exp_n

            FromExpression fromExpression = element as FromExpression;
            if(fromExpression == null)
                return element;
            return SplitElement(fromExpression);
        }
    }
}
