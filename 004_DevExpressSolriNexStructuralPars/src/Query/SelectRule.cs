/*
 * Rewrites a query whose clause after the from is a select, or a bare from with no clauses, into a
 * Select call over the from's source. The call takes a lambda projecting the range variable. In
 * simplify mode, an identity projection with nothing after it collapses to the source itself. When
 * clauses follow, the select is removed and the call becomes the from's new source. A non-identity
 * projection also renames the range variable to an iterator registered from the selected elements.
 */
namespace DevExpress.SolriNex.StructuralParser.Query {
    using System;
    using System.Linq;

    public class SelectRule : QueryTranslationRule {
        public SelectRule(QueryExpressionTranslator translator)
            : base(translator) {
        }

        /// <summary>
        /// True only when exactly one element is selected and it is a reference whose name equals
        /// refName, ignoring case when the language is case-insensitive. This is how select s is
        /// recognised as an identity projection.
        /// </summary>
        private bool CheckElementReference(string refName, LanguageElementCollection declarations) {
            if (declarations == null || declarations.Count != 1)
                return false;
            var declaration = declarations[0] as ElementReferenceExpression;
            if (declaration == null)
                return false;
            return String.Compare(declaration.Name, refName, !ParserServices.LanguageService.IsCaseSensitive) == 0;
        }

        public override bool Supports(LanguageElement element) {
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null)
                return false;
            NodeList detailNodes = queryExpression.DetailNodes;
            int count = detailNodes.Count;
            if(count == 0)
                return false;
            FromExpression from = detailNodes[0] as FromExpression;
            // The ElementType check rejects nodes that cast to FromExpression but report a
            // different element type.
            if(from == null || from.ElementType != LanguageElementType.FromExpression)
                return false;
            // A lone from is accepted. Execute then has no select clause and a null projection.
            if(count == 1)
                return true;
            SelectExpression select = detailNodes[1] as SelectExpression;
            return select != null;
        }

        public override LanguageElement Execute(LanguageElement element) {
            //  {from-exp} select s 
            //    >>
            //  {from-exp}.Select(s => s)
            QueryExpression queryExpression = element as QueryExpression;
            if(queryExpression == null)
                return element;
            NodeList detailNodes = queryExpression.DetailNodes;
            FromExpression from = detailNodes[0] as FromExpression;
            SelectExpression select = detailNodes.Count > 1 ? detailNodes[1] as SelectExpression : null;
            LanguageElementCollection selElements = select!=null ? select.ReturnedElements: null;
            InExpression inExpr = from.InExpressions[0] as InExpression;
            string queryIdentName = inExpr.QueryIdent.Name;
            // In simplify mode, "from s in x" and "from s in x select s" both reduce to x without
            // adding a Select when no clauses follow.
            if (Translator.SimplifySelectExpressions && queryExpression.DetailNodeCount <= 2 && (select == null || CheckElementReference(queryIdentName, selElements)))
                return inExpr.Expression;
            // Example: from s in xs select s.Name gives xs.Select(s => s.Name), returned alone
            // because no clauses follow.
            MethodCallExpression selectMethodCall = CreateExtensionMethodCallExpression(inExpr.Expression, "Select", SourceRange.Empty, new TypeReferenceExpression[0]);
            LambdaExpression selectLambda = CreateLambdaExpression(new TypeReferenceExpression[] { inExpr.QueryIdent.MemberTypeReference }, new string[] { queryIdentName }, new[] { inExpr.QueryIdent.NameRange }, selElements);
            selectMethodCall.AddArgument(selectLambda);
            if(queryExpression.DetailNodeCount > 2) {
                if(!CheckElementReference(queryIdentName, selElements))
                {
                    bool isBasic = ParserServices.LanguageService.IsBasic;
                    SourceRange rangeIdent;
                    TypeReferenceExpression newTypeReference;
                    // Only the range variable's name is updated from this registration.
                    string newIterator = Translator.IteratorBinder.RegisterIterator(selElements, isBasic, out newTypeReference, out rangeIdent);
                    inExpr.QueryIdent.Name = newIterator;
                }
                if (select != null)
                    queryExpression.RemoveDetailNode(select);
                inExpr.Expression = selectMethodCall;
                return queryExpression;
            } else
                return selectMethodCall;
        }
    }
}
