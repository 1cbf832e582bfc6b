/*
 * Appends a select clause to a query ending in a from clause, returning its from and let control
 * variables, bare when there is one and as an object creation otherwise.
 */
namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class AddSelectRule : QueryTranslationRule
	{
		public AddSelectRule(QueryExpressionTranslator translator) : base(translator) { }
		public override bool Supports(LanguageElement element)
		{
			QueryExpression sql = element as QueryExpression;
			// A query that is nothing but one from clause with one range variable is rejected
			// here.
			if (sql == null || HasSingleInExpression(sql))
				return false;
			FromExpression fromExpr = sql.LastDetail as FromExpression;
			return (fromExpr != null) && (fromExpr.ElementType == LanguageElementType.FromExpression);
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			QueryExpression sql = element as QueryExpression;
			if(sql == null)
				return sql;
			SelectExpression selectExpr = new SelectExpression();
			Expression selectedExpr = FormAnonymousTypeIfNeeded(sql);
			if(selectedExpr != null)
				selectExpr.AddReturnedExpression(selectedExpr);
			sql.AddDetailNode(selectExpr);
			return sql;
		}
	}
}
