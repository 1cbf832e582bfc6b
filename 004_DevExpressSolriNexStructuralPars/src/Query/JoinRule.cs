/*
 * Translates a from clause followed by a join or join-into into a Join or GroupJoin call on the
 * from's source. TranslateJoin first flattens joins nested under the joined side through
 * SimplifyJoinIfNeeded, which calls back into TranslateJoin. It then adds the inner source, an
 * outer-key lambda from the left sides of the equals pairs, an inner-key lambda from the right
 * sides, and a result selector. It also reports the declarations the result carries and whether
 * the select clause served as the result selector. Execute removes the join node and, if so, the
 * select. It returns the bare call when nothing else remains, otherwise rebinding the from's range
 * variable to a registered identifier over the call.
 */
using System.Collections;
namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class JoinRule: QueryTranslationRule
	{
		public JoinRule(QueryExpressionTranslator translator): base(translator)
		{}
		/// <summary>
		/// Each pass translates the first nested join against this join's in-expression with no
		/// select. It rebinds that in-expression to an identifier registered for the combined
		/// result, with the produced call as source, then drops the nested join. The loop ends when
		/// the list is empty or its first entry is not a join.
		/// </summary>
		public void SimplifyJoinIfNeeded(TransparentIdentifierBinder binder, JoinExpressionBase joinExpr) {
			if(joinExpr == null || joinExpr.JoinExpressions == null || joinExpr.JoinExpressions.Count == 0)
				return;
			InExpression inExpr = joinExpr.InExpression;
			if(inExpr == null)
				return;
			ExpressionCollection equalsExpressions = joinExpr.JoinExpressions;
			// equalsExpressions is the same collection as joinExpr.JoinExpressions, so RemoveAt(0)
			// is what advances this loop.
			while(equalsExpressions.Count > 0) {
				JoinExpressionBase nestedJoinExpr = joinExpr.JoinExpressions[0] as JoinExpressionBase;
				if(nestedJoinExpr == null)
					return;
				LanguageElementCollection joinResultDeclarations;
				Expression joinExpression = TranslateJoin(binder, inExpr, nestedJoinExpr, null, out joinResultDeclarations);
				bool isBasic = ParserServices.LanguageService.IsBasic;
				SourceRange symbolRange;
				TypeReferenceExpression typeRef;
				string typeName = binder.RegisterIterator(joinResultDeclarations, isBasic, out typeRef, out symbolRange);
				inExpr.QueryIdent.Name = typeName;
				inExpr.QueryIdent.NameRange = symbolRange;
				inExpr.QueryIdent.MemberTypeReference = typeRef;
				inExpr.Expression = joinExpression;
				AddDetailNodeIfNeeded(inExpr, joinExpression);
				equalsExpressions.RemoveAt(0);
				joinExpr.RemoveDetailNode(nestedJoinExpr);
			}
		}
		/// <summary>
		/// A JoinIntoExpression becomes GroupJoin; every other join kind becomes Join.
		/// </summary>
		string GetExtensionMethodName(JoinExpressionBase joinExpr) {
			string methodName = "Join";
			if(joinExpr.ElementType == LanguageElementType.JoinIntoExpression)
				methodName = "GroupJoin";
			return methodName;
		}
		/// <summary>
		/// Entries that are not EqualsExpression are skipped, and null input gives null; the left
		/// sides feed the outer-key lambda.
		/// </summary>
		private Expression[] GetEqualsLeftSideExpressions(ExpressionCollection equals) {
			if(equals == null)
				return null;
			ArrayList list = new ArrayList();
			for(int i = 0, count = equals.Count; i < count; i++) {
				EqualsExpression equalsExpr = equals[i] as EqualsExpression;
				if(equalsExpr != null)
					list.Add(equalsExpr.LeftSide);
			}
			return (Expression[])list.ToArray(typeof(Expression));
		}
		/// <summary>
		/// The right sides feed the inner-key lambda, in the same order as the left sides.
		/// </summary>
		private Expression[] GetEqualsRightSideExpressions(ExpressionCollection equals) {
			if(equals == null)
				return null;
			ArrayList list = new ArrayList();
			for(int i = 0, count = equals.Count; i < count; i++) {
				EqualsExpression equalsExpr = equals[i] as EqualsExpression;
				if(equalsExpr != null)
					list.Add(equalsExpr.RightSide);
			}
			return (Expression[])list.ToArray(typeof(Expression));
		}
		/// <summary>
		/// Keys a.X and a.Y become Key0 = a.X and Key1 = a.Y, and both key lambdas use these same
		/// generated names.
		/// </summary>
		LanguageElementCollection FormKeyDeclarations(Expression[] exprList) {
			LanguageElementCollection list = new LanguageElementCollection();
			for(int i = 0; i < exprList.Length; i++)
				list.Add(CreateDeclaration(null, "Key" + i.ToString(), SourceRange.Empty, exprList[i]));
			return list;
		}
		/// <summary>
		/// A single key becomes the lambda body directly, so "on a.Id equals b.AId" gives a =&gt;
		/// a.Id and b =&gt; b.AId; several keys go through FormKeyDeclarations.
		/// </summary>
		void AddLambdaExpression(MethodCallExpression methodCall, TypeReferenceExpression lambdaParamType, string lambdaParamName, SourceRange lambdaParamNameRange, Expression[] exprList) {
			if(methodCall == null || lambdaParamName == null || exprList == null || exprList.Length == 0)
				return;
			if(exprList.Length == 1)
				methodCall.AddArgument(CreateLambdaExpression(lambdaParamType, lambdaParamName, lambdaParamNameRange, exprList[0]));
			else {
				LanguageElementCollection declarations = FormKeyDeclarations(exprList);
				LanguageElement lambda = CreateLambdaExpression(new TypeReferenceExpression[] { lambdaParamType }, new string[] { lambdaParamName }, new SourceRange[] { lambdaParamNameRange }, declarations); 
				methodCall.AddArgument((Expression)lambda);
			}
		}
		/// <summary>
		/// Adds no lambda when the parameter names are null or empty; declarations may still be
		/// null here.
		/// </summary>
		void AddLambdaExpression(MethodCallExpression methodCall, TypeReferenceExpression[] lambdaParamTypes, string[] lambdaParamNames, SourceRange[] lambdaParamNameRanges, LanguageElementCollection declarations) {
			if(methodCall == null || lambdaParamNames == null || lambdaParamNames.Length == 0)
				return;
			Expression lambda = CreateLambdaExpression(lambdaParamTypes, lambdaParamNames, lambdaParamNameRanges, declarations);
			methodCall.AddArgument(lambda);
		}
		void CollectDeclarations(LanguageElementCollection list, LanguageElement[] declarations)
		{
			if(declarations == null)
				return;
			for(int i = 0, count = declarations.Length; i < count; i++)
				list.Add(declarations[i]);
		}
		private Expression TranslateJoin(TransparentIdentifierBinder binder, InExpression inExpr, JoinExpressionBase joinExpr, LanguageElementCollection selectDeclarations, out LanguageElementCollection resultDeclarations) {
			bool considerSelectDeclarations;
			return TranslateJoin(binder, inExpr, joinExpr, selectDeclarations, out considerSelectDeclarations, out resultDeclarations);
		}
		/// <summary>
		/// considerSelectDeclarations tells the caller whether the select clause's elements became
		/// the result-selector body, so the select must be removed.
		/// </summary>
		private Expression TranslateJoin(TransparentIdentifierBinder binder, InExpression inExpr, JoinExpressionBase joinExpr, LanguageElementCollection selectDeclarations, out bool considerSelectDeclarations, out LanguageElementCollection resultDeclarations) {
			considerSelectDeclarations = false;
			resultDeclarations = new LanguageElementCollection();
			// When translation is impossible, the join node itself (or null) is returned in place
			// of a call.
			if(joinExpr == null)
				return joinExpr;
			// Nested joins are flattened first, so the inner in-expression already refers to the
			// combined source.
			SimplifyJoinIfNeeded(binder, joinExpr);
			InExpression inner = joinExpr.InExpression;
			if(inExpr == null || inExpr.Expression == null || inner == null || inner.Expression == null)
				return joinExpr;
			string extensionMethodName = GetExtensionMethodName(joinExpr);
			MethodCallExpression joinCall = CreateExtensionMethodCallExpression(inExpr.Expression, extensionMethodName, SourceRange.Empty);
			joinCall.AddArgument(inner.Expression);
			string outerName = inExpr.QueryIdent.Name;
			string innerName = inner.QueryIdent.Name;
			TypeReferenceExpression outerTypeRef = inExpr.QueryIdent.MemberTypeReference;
			TypeReferenceExpression innerTypeRef = inner.QueryIdent.MemberTypeReference;
			SourceRange outerSymbolRange = inExpr.QueryIdent.NameRange;
			SourceRange innerSymbolRange = inner.QueryIdent.NameRange;
			AddLambdaExpression(joinCall, outerTypeRef, outerName, outerSymbolRange, GetEqualsLeftSideExpressions(joinExpr.EqualsExpressions));
			AddLambdaExpression(joinCall, innerTypeRef, innerName, innerSymbolRange, GetEqualsRightSideExpressions(joinExpr.EqualsExpressions));
			// resultDeclarations always starts with the outer range variable.
			resultDeclarations.Add(new ElementReferenceExpression(outerName, outerSymbolRange));
			// "from a in xs join b in ys on a.Id equals b.AId select a.N + b.N" gives xs.Join(ys,
			// a => a.Id, b => b.AId, (a, b) => a.N + b.N), and the select is consumed.
			if(joinExpr.ElementType == LanguageElementType.JoinExpression) {
				considerSelectDeclarations = true;
				resultDeclarations.Add(new ElementReferenceExpression(innerName));
				AddLambdaExpression(joinCall, new TypeReferenceExpression[] { outerTypeRef, innerTypeRef }, new string[] { outerName, innerName }, new SourceRange[] { outerSymbolRange, innerSymbolRange }, selectDeclarations);
			} else {
				JoinIntoExpression joinIntoExpr = joinExpr as JoinIntoExpression;
				LanguageElementCollection intoElements = joinIntoExpr.IntoElements;
				string resultName = intoElements[0].Name;
				SourceRange resultSymbolRange = intoElements[0].NameRange;
				TypeReferenceExpression intoSelectorVariableTypeRef = GetDeclarationType(intoElements[0]);
				// When the into list needs interpretation, the second parameter is "Group", and
				// the ProcessIntoTargets declarations, after the outer reference, form the lambda
				// body; the select is not consumed.
				if(NeedInterpretSelector(intoElements)) {
					resultName = "Group";
					resultSymbolRange = SourceRange.Empty;
					intoSelectorVariableTypeRef = null;
					LanguageElement[] selectTargets = ProcessIntoTargets(resultName, innerTypeRef, innerName, innerSymbolRange, intoElements);
					CollectDeclarations(resultDeclarations, selectTargets);
					TypeReferenceExpression[] lambdaParamTypes = new TypeReferenceExpression[2] { outerTypeRef, intoSelectorVariableTypeRef };
					string[] lambdaParamNames = new string[2] { outerName, resultName };
					SourceRange[] lambdaParamNameRanges = new SourceRange[2] { outerSymbolRange, resultSymbolRange };
					LambdaExpression lambdaExpr = CreateLambdaExpression(lambdaParamTypes, lambdaParamNames, lambdaParamNameRanges, resultDeclarations);
					joinCall.AddArgument(lambdaExpr);
				} else {
					// With a plain into name, that name is the second parameter. Only in C# does
					// the select become the body and get consumed; other languages add no result
					// selector.
					resultDeclarations.Add(new ElementReferenceExpression(resultName));
					considerSelectDeclarations = ParserServices.LanguageService.IsCSharp;
					if(!considerSelectDeclarations)
						selectDeclarations = null;
					TypeReferenceExpression[] lambdaParamTypes = new TypeReferenceExpression[2] { outerTypeRef, intoSelectorVariableTypeRef };
					string[] lambdaParamNames = new string[2] { outerName, resultName };
					SourceRange[] lambdaParamNameRanges = new SourceRange[2] { outerSymbolRange, resultSymbolRange };
					AddLambdaExpression(joinCall, lambdaParamTypes, lambdaParamNames, lambdaParamNameRanges, selectDeclarations);
				}
			}
			return joinCall;
		}
		#region Overrides
		public override bool Supports(LanguageElement element)
		{
			QueryExpression queryExpr = element as QueryExpression;
			if(queryExpr == null || queryExpr.DetailNodeCount < 2)
				return false;
			FromExpression fromExpr = queryExpr.DetailNodes[0] as FromExpression;
			JoinExpressionBase joinExpr = queryExpr.DetailNodes[1] as JoinExpressionBase;
			return FromExpressionIsValid(fromExpr) && joinExpr != null && joinExpr.InExpression != null;
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			QueryExpression queryExpr = element as QueryExpression;
			if (queryExpr == null || queryExpr.DetailNodeCount < 2)
				return element;
			FromExpression fromExpr = queryExpr.DetailNodes[0] as FromExpression;
			JoinExpressionBase joinExpr = queryExpr.DetailNodes[1] as JoinExpressionBase;
			SelectExpression selExpr = queryExpr.DetailNodeCount > 2 ? queryExpr.DetailNodes[2] as SelectExpression : null;
			LanguageElementCollection selDeclarations = selExpr != null ? selExpr.ReturnedElements : null;
			if(fromExpr.InExpressions == null || fromExpr.InExpressions.Count == 0)
				return element;
			InExpression inExpr = fromExpr.InExpressions[0] as InExpression;
			LanguageElementCollection resultDeclarations;
			bool considerSelectDeclarations;
			Expression joinCall = TranslateJoin(Translator.IteratorBinder, inExpr, joinExpr, selDeclarations, out considerSelectDeclarations, out resultDeclarations);
			queryExpr.RemoveDetailNode(joinExpr);
			if(queryExpr.DetailNodeCount > 1) { // to set this as new From
				// The select is removed only when it was consumed; if that leaves just the from,
				// the call is returned directly.
				if(considerSelectDeclarations && selExpr != null)  
					queryExpr.RemoveDetailNode(selExpr);
				if(queryExpr.DetailNodeCount <= 1)
					return joinCall;
				SourceRange nameRange;
				TypeReferenceExpression typeRef;
				// The from's range variable is reused and retyped to the registered identifier so
				// later rules see one from over the join call.
				string typeName = Translator.IteratorBinder.RegisterIterator(resultDeclarations, out typeRef, out nameRange);
				inExpr.QueryIdent.Name = typeName;
				inExpr.QueryIdent.NameRange = nameRange;
				inExpr.QueryIdent.MemberTypeReference = typeRef;
                inExpr.Expression = joinCall;
				return queryExpr;
			} else
				return joinCall;
		}
		#endregion
	}
}
