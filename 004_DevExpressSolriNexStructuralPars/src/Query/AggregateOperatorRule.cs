/*
 * Translates an aggregate clause that sits among other clauses of a query into let and select
 * clauses. Execute picks the path by the number of into targets. With zero or one, the inherited
 * path builds a call on the translated inner query and this class wraps it in a let declaration.
 * With several, it binds the inner query to a let variable named Group and selects the earlier
 * control variables plus each into target applied to Group. The owning translator's shared
 * iterator binder registers the aggregate's range variables.
 */
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class AggregateOperatorRule : AggregateQueryRule
	{
		public AggregateOperatorRule(QueryExpressionTranslator translator)
			: base(translator)
		{
		}
		/// <summary>
		/// Collects the names and name ranges of every query identifier in the enclosing query that
		/// starts before the aggregate clause, in two parallel lists with matching indexes; both
		/// lists are empty when the aggregate is null or has no enclosing query.
		/// </summary>
		private ArrayList GetControlVariablesFromSource(AggregateExpression aggrExpr, out ArrayList nameRanges)
		{
			nameRanges = new ArrayList();
			ArrayList identifiers = new ArrayList();
			if (aggrExpr == null)
				return identifiers;
			QueryExpression sql = aggrExpr.GetParent(LanguageElementType.QueryExpression) as QueryExpression;
			if (sql == null)
				return identifiers;
			IElementFilter filter = new ControlVariableFilter(aggrExpr.Range.Start);
			foreach (QueryIdent queryIdent in new ElementEnumerable(sql, filter, true))
			{
				nameRanges.Add(queryIdent.NameRange);
				identifiers.Add(queryIdent.Name);
			}
			return identifiers;
		}
		private SelectExpression GetSelectExpr(AggregateExpression aggrExpr, string tmpVarName, TypeReferenceExpression itType, string itName, SourceRange itNameRange)
		{
			SelectExpression selectExpr = new SelectExpression();
			ArrayList itNameRanges;
			// Earlier control variables are returned first, then one member initializer per into
			// target, each computed on the variable named by tmpVarName.
			ArrayList itNames = GetControlVariablesFromSource(aggrExpr, out itNameRanges);
			if (itNames != null && itNames.Count > 0)
			{
				for (int i = 0; i < itNames.Count; i++)
				{
					string name = (string)itNames[i];
					SourceRange range = (SourceRange)itNameRanges[i];
					selectExpr.AddReturnedElement(new ElementReferenceExpression(name, range));
				}
			}
			LanguageElement[] idents = ProcessIntoTargets(tmpVarName, itType, itName, itNameRange, aggrExpr.IntoElements);
			if(idents != null && idents.Length > 0)
				for(int i = 0; i < idents.Length; i++)
					selectExpr.AddReturnedElement(idents[i]);
			return selectExpr;
		}
		private LetExpression CreateLetExpression(AggregateExpression aggrExpr, TypeReferenceExpression type, string name, SourceRange nameRange)
		{
			Expression qualifierExpr = CreateQualifier(aggrExpr);
			LetExpression letExpr = new LetExpression();
			QueryIdent declaration = CreateDeclaration(type, name, nameRange, qualifierExpr);
			letExpr.AddDeclaration(declaration);
			return letExpr;
		}
		/// <summary>
		/// The let declaration takes the name of the first into target and holds the aggregate call
		/// built by the base class.
		/// </summary>
		protected override LanguageElement TranslateWithSingleIntoTarget(TransparentIdentifierBinder binder, AggregateExpression aggrExpr)
		{
			Expression initializer = base.TranslateWithSingleIntoTarget(binder, aggrExpr) as Expression;
			// A null or empty IntoElements list gives a let with an empty name.
			LanguageElement intoTarget = aggrExpr.IntoElements != null && aggrExpr.IntoElements.Count > 0 ? aggrExpr.IntoElements[0] : null;
			string name = intoTarget != null ? intoTarget.Name : string.Empty;
			LetExpression letExpr = new LetExpression();
			QueryIdent declaration = new QueryIdent(name);
			declaration.Expression = initializer;
			AddDetailNodeIfNeeded(declaration, initializer);
			letExpr.AddDeclaration(declaration);
			return letExpr;
		}
		protected override LanguageElement TranslateWithMultiIntoTargets(TransparentIdentifierBinder binder, AggregateExpression aggrExpr)
		{
			const string tmpVarName = "Group";
			ElementList list = new ElementList();
			LetExpression fromLwt = CreateLetExpression(aggrExpr, null, tmpVarName, SourceRange.Empty);
			SourceRange nameRange;
			TypeReferenceExpression type;
			// The registered iterator name and type become the lambda parameter inside each
			// into-target call.
			string name = binder.RegisterIterator(aggrExpr.InExpressions, out type, out nameRange);
			SelectExpression selectExpr = GetSelectExpr(aggrExpr, tmpVarName, type, name, nameRange);
			list.AddNode(fromLwt);
			list.AddNode(selectExpr);
			return list;
		}
		/// <summary>
		/// Rejects an aggregate that is the only clause of its query, which is the shape
		/// AggregateQueryRule.Supports accepts.
		/// </summary>
		public override bool Supports(LanguageElement element)
		{
			AggregateExpression aggr = element as AggregateExpression;
			if(aggr == null)
				return false;
			QueryExpression queryExpression = aggr.Parent as QueryExpression;
			if(queryExpression != null && queryExpression.DetailNodeCount == 1 && queryExpression.DetailNodes[0] == aggr)
				return false;
			return true;
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			AggregateExpression aggrExpr = element as AggregateExpression;
			if(aggrExpr == null)
				return element;
			// Example: into Sum(x) takes the single-target path, while into Sum(x), Count() takes
			// the multi-target path.
			if((aggrExpr.IntoElements == null) || (aggrExpr.IntoElements.Count <= 1))
				return TranslateWithSingleIntoTarget(Translator.IteratorBinder, aggrExpr);
			return TranslateWithMultiIntoTargets(Translator.IteratorBinder, aggrExpr);
		}
	}
}
