/*
 * Splits a let with several declarations into one let per declaration, in order, returned as an
 * element list. Supports accepts only lets with more than one declaration.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    public class SplitLetDeclarationsRule : QueryTranslationRule {
        public SplitLetDeclarationsRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        private ElementList SplitElement(LetExpression letExpr) {
            int count = letExpr.Declarations.Count;
            ElementList elements = new ElementList();
            for(int i = 0; i < count; i++) {
                QueryIdent queryIdent = letExpr.Declarations[i] as QueryIdent;
                // Declarations that are not QueryIdent are dropped. Example: let a = 1, b = 2
                // gives let a = 1 and let b = 2, each of which fits LetRule, since that rule reads
                // only the first declaration.
                if(queryIdent != null) {
                    LetExpression newElement = new LetExpression();
                    newElement.AddDeclaration(queryIdent);
                    elements.AddNode(newElement);
                }
            }
            return elements;
        }

        public override bool Supports(LanguageElement element) {
            LetExpression letExpr = element as LetExpression;
            if(letExpr == null)
                return false;
            return letExpr.Declarations != null && letExpr.Declarations.Count > 1;
        }

        public override LanguageElement Execute(LanguageElement element) {
            // let qi_1=exp1, qi_2=exp2 .. qi_n=exp_n 
            //    >> 
            // let qi_1=exp1 let qi_2=exp2 .. let qi_n=exp_n

            LetExpression letExpr = element as LetExpression;
            if(letExpr == null)
                return element;

            return SplitElement(letExpr);
        }
    }
}
