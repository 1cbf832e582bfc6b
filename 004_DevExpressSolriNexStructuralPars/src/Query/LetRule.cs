/*
 * Rewrites a query whose clause after the from is a let into a Select call that pairs the range
 * variable with the let value. Execute builds the call on the from's source and removes the let.
 * If other clauses remain, the from's range variable is renamed to an iterator registered with the
 * translator's iterator binder, and the call becomes the from's source, so later rules again see a
 * plain from. Otherwise the call alone is returned.
 */
using System.Linq;

namespace DevExpress.SolriNex.StructuralParser.Query {
    public class LetRule : QueryTranslationRule {
        
        public LetRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        public override bool Supports(LanguageElement element) {
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null || queryExpression.DetailNodeCount < 2)
                return false;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            LetExpression let = queryExpression.DetailNodes[1] as LetExpression;
            return FromExpressionIsValid(from) && let != null;
        }

        public override LanguageElement Execute(LanguageElement element) {
            //  {from-exp} let qi={exp} ... 
            //    >>
            //  {from-exp}.Select(s => new {s, qi = {s.exp}}) ... 
            QueryExpression queryExpression = element as QueryExpression;
            if (queryExpression == null || queryExpression.DetailNodeCount < 2)
                return queryExpression;
            FromExpression from = queryExpression.DetailNodes[0] as FromExpression;
            LetExpression let = queryExpression.DetailNodes[1] as LetExpression;
            InExpression inExpr = from.InExpressions[0] as InExpression;
            var queryIdent = inExpr.QueryIdent;
            // Only the first declaration is read. Lets with several declarations are split into
            // single-declaration lets by SplitLetDeclarationsRule.
            var letQueryIdent = let.Declarations[0] as QueryIdent;
            var hasSelectExpr = queryExpression.DetailNodeCount > 2 && queryExpression.DetailNodes[2] is SelectExpression;
            // These two elements, the from's in-expression and the let declaration, form the body
            // of the Select lambda. They are also what the new iterator is registered from.
            LanguageElementCollection arguments = new LanguageElementCollection();
            arguments.Add(inExpr);
            arguments.Add(letQueryIdent);
            var selectMethodCall = CreateExtensionMethodCallExpression(inExpr.Expression, "Select", SourceRange.Empty, new TypeReferenceExpression[0]);
            var selectLambda = CreateLambdaExpression(new TypeReferenceExpression[] { queryIdent.MemberTypeReference }, new string[] { queryIdent.Name }, new[] { queryIdent.NameRange }, arguments);
            selectMethodCall.AddArgument(selectLambda);
            if(hasSelectExpr) {  //--> exclude Select(new {s}) constructions, as they are bad (there is no need to return new anonymous type if it contains only one member)
                // The lookup uses the current range variable name, before that name is replaced
                // further down.
                AnonymousType anonymousType = Translator.IteratorBinder.FindAnonymousType(inExpr.QueryIdent.Name);
                if(anonymousType != null)
                    anonymousType.SplitOnMembers = false;
            }
            queryExpression.RemoveDetailNode(let);
            if(queryExpression.DetailNodeCount > 1) {
                bool isBasic = ParserServices.LanguageService.IsBasic;
                SourceRange rangeIdent;
                TypeReferenceExpression newTypeReference;
                // Example: from s in xs let q = s.A where q > 0 leaves from and where after the
                // let is removed. So s is renamed to the registered iterator, and xs becomes
                // xs.Select(...).
                string newIterator = Translator.IteratorBinder.RegisterIterator(arguments, isBasic, out newTypeReference, out rangeIdent);
                queryIdent.Name = newIterator;
                queryIdent.NameRange = rangeIdent;
                queryIdent.MemberTypeReference = newTypeReference;
                inExpr.Expression = selectMethodCall;
                return queryExpression;
            } else
                return selectMethodCall;
        }
    }
}
