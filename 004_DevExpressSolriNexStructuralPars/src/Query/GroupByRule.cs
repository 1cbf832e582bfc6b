/*
 * Translates a from clause followed by group ... by ... into a GroupBy call on the from's source.
 * Arguments are added in a fixed order. The key selector is built from the by list, then the
 * element selector from the group list, which is left out when it only returns the range variable.
 * The result selector is built from the into list and is added only when into elements exist.
 * Execute removes the group node. If other clauses remain, the from's range variable is renamed
 * and retyped to an identifier registered from the result declarations, and its source becomes the
 * call; otherwise the call itself is returned.
 */
namespace DevExpress.SolriNex.StructuralParser.Query
{
	public class GroupByRule: QueryTranslationRule
	{
		public GroupByRule(QueryExpressionTranslator translator): base(translator)
		{}
		#region Helper methods
		/// <summary>
		/// Adds no lambda for null or empty declarations, and with skipEqualIterators a lone
		/// declaration named like the parameter is dropped. For "group x by x.K" the element
		/// selector x =&gt; x is skipped, giving GroupBy(x =&gt; x.K).
		/// </summary>
		private void AddSelector(MethodCallExpression extensionMethodCall, TypeReferenceExpression lambdaParamType, string lambdaParamName, SourceRange lambdaParamNameRange, LanguageElementCollection declarations, bool skipEqualIterators)
		{
			if(declarations == null || declarations.Count == 0)
				return;
			if(skipEqualIterators && declarations.Count == 1) {
				LanguageElement lambdaBody = declarations[0];
				// The comparison ignores case when the language is not case-sensitive, so "X"
				// matches parameter "x" there.
				if(string.Compare(lambdaBody.Name, lambdaParamName, !ParserServices.LanguageService.IsCaseSensitive) == 0) {
					return;
				}
			}
			TypeReferenceExpression[] lambdaParamTypes = new TypeReferenceExpression[] { lambdaParamType };
			string[] lambdaParamNames = new string[] { lambdaParamName };
			SourceRange[] lambdaParamNameRanges = new SourceRange[] { lambdaParamNameRange };
			LambdaExpression lambda = CreateLambdaExpression(lambdaParamTypes, lambdaParamNames, lambdaParamNameRanges, declarations);
			extensionMethodCall.AddArgument(lambda);
		}
		private void AddKeySelector(MethodCallExpression extensionMethodCall, TypeReferenceExpression lambdaParamType, string lambdaParamName, SourceRange lambdaParamNameRange, GroupByExpression groupExpr)
		{
			// Passes false, so the key selector is kept even when the key is the range variable
			// itself.
			AddSelector(extensionMethodCall, lambdaParamType, lambdaParamName, lambdaParamNameRange, groupExpr.ByList, false);
		}
		private void AddElementSelector(MethodCallExpression extensionMethodCall, TypeReferenceExpression lambdaParamType, string lambdaParamName, SourceRange lambdaParamNameRange, GroupByExpression groupExpr)
		{
			AddSelector(extensionMethodCall, lambdaParamType, lambdaParamName, lambdaParamNameRange, groupExpr.GroupList, true);
		}
		private void CollectDeclarations(LanguageElementCollection list, LanguageElement[] declarations)
		{
			if(declarations == null)
				return;
			for(int i = 0, count = declarations.Length; i < count; i++)
				list.Add(declarations[i]);
		}
		/// <summary>
		/// A lone key element is used as is; otherwise the keys are rewritten as members reached
		/// through a qualifier.
		/// </summary>
		private bool NeedInterpretKeySelector(LanguageElementCollection keyElements)
		{
			return !(keyElements.Count == 1);
		}
		/// <summary>
		/// For keys A and B with qualifier "Key", this yields declarations A = Key.A and B = Key.B,
		/// each keeping the key's own name range; null input gives an empty array.
		/// </summary>
		private LanguageElement[] ProcessKeyElements(LanguageElementCollection elements, string qualifier) {
			if(elements == null)
				return new LanguageElement[] {};
			LanguageElementCollection newElements = new LanguageElementCollection();
			for(int i = 0, count = elements.Count; i < count; i++) {
				LanguageElement sourceElement = elements[i];
				string name = sourceElement.Name;
				SourceRange nameRange = sourceElement.NameRange;
				Expression element = new QualifiedElementReference(
					new ElementReferenceExpression(qualifier),
					name,
					SourceRange.Empty
				);
				QueryIdent newDeclaration = CreateDeclaration(null, name, nameRange, element);
				newElements.Add(newDeclaration);
			}
			return (LanguageElement[])newElements.ToArray(typeof(LanguageElement));
		}
		/// <summary>
		/// The result lambda has two untyped parameters, the key and the group items, and the
		/// declarations it returns are also handed back for registering the new range variable.
		/// </summary>
		private void AddResultSelector(MethodCallExpression extensionMethodCall, ExpressionCollection sourceDeclarations, GroupByExpression groupExpr, out LanguageElementCollection resultDeclarations)
		{
			resultDeclarations = new LanguageElementCollection();
			if(groupExpr.IntoElements == null || groupExpr.IntoElements.Count == 0)
				return;
			// Key selector result analysis
			LanguageElementCollection keyElements = groupExpr.ByList;
			string resultKeyItemName = keyElements[0].Name;
			SourceRange resultKeyItemNameRange = keyElements[0].NameRange;
			// "group ... by A, B" names the key parameter "Key" and returns A = Key.A, B = Key.B,
			// while a single key k keeps the name k and returns a reference to it.
			if(NeedInterpretKeySelector(keyElements)) {
				resultKeyItemName = "Key";
				resultKeyItemNameRange = SourceRange.Empty;
				LanguageElement[] newKeyTargets = ProcessKeyElements(keyElements, resultKeyItemName);
				CollectDeclarations(resultDeclarations, newKeyTargets);
			} else
				resultDeclarations.Add(new ElementReferenceExpression(resultKeyItemName));

			LanguageElementCollection resultElements = groupExpr.IntoElements;
			string resultItemsName = resultElements[0].Name;
			SourceRange resultItemsNameRange = resultElements[0].NameRange;
			// When the into list needs interpretation, the items parameter becomes "Group". Its
			// element type is registered from the group list when present, else from the from
			// clause's in-expressions, and ProcessIntoTargets turns the into elements into
			// declarations over Group.
			if(NeedInterpretSelector(resultElements)) {
				resultItemsName = "Group";
				resultItemsNameRange = SourceRange.Empty;
				string elementsSourceType = string.Empty;
				TypeReferenceExpression typeRef = null;
				SourceRange nameRange = SourceRange.Empty;
				if(groupExpr.GroupList != null && groupExpr.GroupList.Count > 0)
					elementsSourceType = Translator.IteratorBinder.RegisterIterator(groupExpr.GroupList, out typeRef, out nameRange);
				else
					elementsSourceType = Translator.IteratorBinder.RegisterIterator(sourceDeclarations, out typeRef, out nameRange);
				LanguageElement[] newGroupDeclarations = ProcessIntoTargets(resultItemsName, typeRef, elementsSourceType, nameRange, resultElements);
				CollectDeclarations(resultDeclarations, newGroupDeclarations);
			} else
				resultDeclarations.Add(new ElementReferenceExpression(resultItemsName));
			LambdaExpression lambda = CreateLambdaExpression(new TypeReferenceExpression[2] { null, null }, new string[] { resultKeyItemName, resultItemsName }, new SourceRange[] { resultKeyItemNameRange, resultItemsNameRange }, resultDeclarations);
			extensionMethodCall.AddArgument(lambda);
		}
		#endregion
		#region Overrides
		public override bool Supports(LanguageElement element)
		{
			QueryExpression queryExpr = element as QueryExpression;
			if(queryExpr == null || queryExpr.DetailNodeCount < 2)
				return false;
			FromExpression fromExpr = queryExpr.DetailNodes[0] as FromExpression;
			GroupByExpression groupExpr = queryExpr.DetailNodes[1] as GroupByExpression;
			return FromExpressionIsValid(fromExpr) && groupExpr != null;
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			QueryExpression queryExpr = element as QueryExpression;
			if(queryExpr == null || queryExpr.DetailNodeCount < 2)
				return element;
			FromExpression fromExpr = queryExpr.DetailNodes[0] as FromExpression;
			GroupByExpression groupExpr = queryExpr.DetailNodes[1] as GroupByExpression;
			if(fromExpr.InExpressions == null || fromExpr.InExpressions.Count == 0)
				return element;
			InExpression inExpr = fromExpr.InExpressions[0] as InExpression;
			string lambdaParamName = inExpr.QueryIdent.Name;
			TypeReferenceExpression lambdaParamType = inExpr.QueryIdent.MemberTypeReference;
			SourceRange lambdaParamNameRange = inExpr.QueryIdent.NameRange;
			MethodCallExpression extensionMethodCall = CreateExtensionMethodCallExpression(inExpr.Expression, "GroupBy", SourceRange.Empty);
			AddKeySelector(extensionMethodCall, lambdaParamType, lambdaParamName, lambdaParamNameRange, groupExpr);
			AddElementSelector(extensionMethodCall, lambdaParamType, lambdaParamName, lambdaParamNameRange, groupExpr);
			LanguageElementCollection resultDeclarations;
			AddResultSelector(extensionMethodCall, fromExpr.InExpressions, groupExpr, out resultDeclarations);
			queryExpr.RemoveDetailNode(groupExpr);
			// The group node is removed before counting, so a count above one means clauses still
			// follow the from.
			if(queryExpr.DetailNodeCount > 1) {
				SourceRange nameRange;
				TypeReferenceExpression typeRef;
				// The from is reused in place rather than replaced, keeping its position as the
				// first detail node for the next rule.
				string typeName = Translator.IteratorBinder.RegisterIterator(resultDeclarations, out typeRef, out nameRange);
				inExpr.QueryIdent.Name                     = typeName;
				inExpr.QueryIdent.NameRange                          = nameRange;
				inExpr.QueryIdent.MemberTypeReference    = typeRef;
				inExpr.Expression                          = extensionMethodCall;
				return queryExpr;
			} else
				return extensionMethodCall;
		}
		#endregion
	}
	public class GroupRule: QueryTranslationRule
	{
		public GroupRule(QueryExpressionTranslator translator): base(translator)
		{}
		public override bool Supports(LanguageElement element)
		{
			return false;
		}
		public override LanguageElement Execute(LanguageElement element)
		{
			return null;
		}
	}
}
