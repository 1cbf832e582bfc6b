/*
 * Translates a query that starts with two consecutive from clauses into a SelectMany call on the
 * first source. The call gets a collection-selector lambda, mapping the first range variable to
 * the second source, and a result-selector lambda over both variables. That result selector
 * returns the select's elements or, lacking a select, both range variables plus the first let
 * declaration. After the consumed nodes are removed, the call either replaces the whole query or
 * becomes the source of a new leading from. That new from binds an identifier registered with the
 * translator's iterator binder, so later rules can continue.
 */
using System;
namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class FromRule: QueryTranslationRule
	{
		public FromRule(QueryExpressionTranslator translator): base(translator)
		{}
		#region Members
		/// <summary>
		/// Adds nothing unless both range variables exist; "from a in xs from b in a.Bs select b.X"
		/// gets arguments a =&gt; a.Bs and (a, b) =&gt; b.X.
		/// </summary>
		private void AddArguments(MethodCallExpression call, InExpression firstInExpr, InExpression secondInExpr, LetExpression letExpr, LanguageElementCollection returnDeclarations)
		{
			if(firstInExpr == null || secondInExpr == null) {
				return;
			}
			string firstName = firstInExpr.QueryIdent.Name;
			string secondName = secondInExpr.QueryIdent.Name;
			LanguageElementCollection declarations = returnDeclarations;
			if(declarations == null && letExpr != null && letExpr.Declarations.Count > 0) {
				// There isn't explicit select and let is the last element in from list
				declarations = new LanguageElementCollection();
				declarations.Add(firstInExpr);
				declarations.Add(secondInExpr);
				declarations.Add(letExpr.Declarations[0]);
			}
			call.AddArgument(CreateLambdaExpression(
				firstInExpr.QueryIdent.MemberTypeReference, 
				firstName, 
				firstInExpr.QueryIdent.NameRange,
				secondInExpr.Expression));
			// Parameter order follows the two from clauses, matching SelectMany's (outer, inner)
			// result-selector signature.
			call.AddArgument(CreateLambdaExpression(
				new TypeReferenceExpression[] {firstInExpr.QueryIdent.MemberTypeReference, secondInExpr.QueryIdent.MemberTypeReference },
				new string[] { firstName, secondName },
				new SourceRange[] { firstInExpr.QueryIdent.NameRange, secondInExpr.QueryIdent.NameRange },
				declarations));
		}
		/// <summary>
		/// Chooses the members of the identifier that stands in for both range variables. With a
		/// select, only the second in-expression is used; otherwise both in-expressions and the
		/// first let declaration are used. The type reference and name range come back through the
		/// out parameters.
		/// </summary>
		private string RegisterIterator(TransparentIdentifierBinder binder, InExpression firstInExpr, InExpression secondInExpr, LetExpression letExpr, bool hasSelectDeclarations, out TypeReferenceExpression itType, out SourceRange nameRange)
		{
			LanguageElementCollection declarations = new LanguageElementCollection();
			if(hasSelectDeclarations)
				declarations.Add(secondInExpr);
			else {
				declarations.Add(firstInExpr);
				declarations.Add(secondInExpr);
				if(letExpr != null && letExpr.Declarations.Count > 0)
					declarations.Add(letExpr.Declarations[0]);
			}
			bool isBasic = ParserServices.LanguageService.IsBasic;
			return binder.RegisterIterator(declarations, isBasic, out itType, out nameRange);
		}
		#endregion
		#region Overrides
		public override bool Supports(LanguageElement element)
		{
			QueryExpression queryExpr = element as QueryExpression;
			if(queryExpr == null) {
				return false;
			}
			NodeList details = queryExpr.DetailNodes;
			if(details.Count < 2) {
				return false;
			}
			FromExpression fromExpr1 = details[0] as FromExpression;
			FromExpression fromExpr2 = details[1] as FromExpression;
			return FromExpressionIsValid(fromExpr1) && FromExpressionIsValid(fromExpr2);
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			QueryExpression queryExpr = element as QueryExpression;
			if(queryExpr == null || queryExpr.DetailNodeCount < 2)
				return element;
			NodeList details = queryExpr.DetailNodes;
			FromExpression fromExpr1 = details[0] as FromExpression;
			FromExpression fromExpr2 = details[1] as FromExpression;
			// The third node is cast both ways, so at most one of selExpr and letExpr is non-null.
			SelectExpression selExpr = details.Count > 2 ? details[2] as SelectExpression : null;
			LetExpression letExpr = details.Count > 2 ? details[2] as LetExpression : null;
			LanguageElementCollection returnDeclarations = selExpr != null ?
				selExpr.ReturnedElements : null;
			InExpression firstInExpr = fromExpr1.InExpressions.Count > 0 ? fromExpr1.InExpressions[0] as InExpression : null;
			InExpression secondInExpr = fromExpr2.InExpressions.Count > 0 ? fromExpr2.InExpressions[0] as InExpression : null;

			MethodCallExpression call = CreateExtensionMethodCallExpression(firstInExpr.Expression, "SelectMany", SourceRange.Empty);
			AddArguments(call, firstInExpr, secondInExpr, letExpr, returnDeclarations);
			// The consumed from, select and let nodes are all removed before counting to decide
			// whether the query is exhausted.
			queryExpr.RemoveDetailNode(fromExpr1);
			queryExpr.RemoveDetailNode(fromExpr2);
			if(selExpr != null)
				queryExpr.RemoveDetailNode(selExpr);
			if(letExpr != null)
				queryExpr.RemoveDetailNode(letExpr);
			// "from a in xs from b in ys select a + b" leaves no nodes, so the bare SelectMany
			// call is returned.
			if(queryExpr.DetailNodeCount == 0)
				return call;
			// When a where or similar clause remains, a from that binds the registered identifier
			// to the SelectMany call is inserted at index 0, so the query again starts with a
			// from.
			FromExpression resFromExpr = new FromExpression();
			SourceRange symbolRange;
			TypeReferenceExpression typeRef;
			string typeName = RegisterIterator(Translator.IteratorBinder, firstInExpr, secondInExpr, letExpr, returnDeclarations != null, out typeRef, out symbolRange);
			QueryIdent id = CreateDeclaration(typeRef, typeName, symbolRange, null);
			InExpression inExpr = CreateInExpression(id, call);
			resFromExpr.AddInExpression(inExpr);
			queryExpr.InsertDetailNode(0, resFromExpr);
			return queryExpr;
		}
        #endregion
	}
}
