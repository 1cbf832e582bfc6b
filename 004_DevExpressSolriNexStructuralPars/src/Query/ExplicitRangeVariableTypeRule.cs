/*
 * Turns an explicitly typed range variable into an untyped one over a cast source. The type
 * reference is detached from the identifier and its member type is cleared. The source is then
 * wrapped in a Cast call that receives the detached type reference, and the same InExpression is
 * modified in place and returned.
 */
namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class ExplicitRangeVariableTypeRule: QueryTranslationRule
	{
		public ExplicitRangeVariableTypeRule(QueryExpressionTranslator translator): base(translator)
		{}
		public override bool Supports(LanguageElement element)
		{
			InExpression inExpr = element as InExpression;
			if(inExpr == null)
				return false;
			QueryIdent queryIdent = inExpr.QueryIdent;
			return queryIdent != null && queryIdent.MemberTypeReference != null;
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			InExpression inExpr = element as InExpression;
			if(inExpr == null)
				return element;
			QueryIdent queryIdent = inExpr.QueryIdent;
			TypeReferenceExpression typeRef = queryIdent.MemberTypeReference;
			queryIdent.RemoveDetailNode(typeRef);
			queryIdent.MemberType = null;
			// For "from int x in xs" the source becomes xs.Cast<int>() and x loses its explicit
			// type.
			inExpr.Expression = CreateExtensionMethodCallExpression(
				inExpr.Expression, "Cast", SourceRange.Empty, typeRef);
			return inExpr;
		}
	}
}
