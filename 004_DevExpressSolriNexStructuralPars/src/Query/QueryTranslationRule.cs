/*
 * Base for query translation rules: each rule holds its translator, answers Supports and rewrites
 * a node in Execute, while this class supplies shared tree-building helpers. The helpers turn into
 * targets into extension method calls with lambda arguments, build let and from pieces, and
 * collapse declaration lists into one expression or an object creation with an initializer per
 * declaration. Built children are attached through AddDetailNodeIfNeeded so each appears once
 * among the parent's detail nodes.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser.Query
{
	public abstract class QueryTranslationRule : ISourceTreeModificationRule
	{
		private QueryExpressionTranslator _Translator;
		public QueryTranslationRule(QueryExpressionTranslator translator)
		{
			_Translator = translator;
		}
		public abstract bool Supports(LanguageElement element);
		public abstract LanguageElement Execute(LanguageElement element);
		/// <summary>
		/// Returns null for a null source; otherwise works on a clone, wrapping it in parentheses
		/// when asked unless it is already a parenthesized expression, so it is never wrapped
		/// twice.
		/// </summary>
		private Expression CreateExtensionMethodQualifier(Expression expression, bool addParens)
		{
			if (expression == null)
				return null;
			Expression newExpression = expression.Clone() as Expression;
			if (addParens && !(newExpression is ParenthesizedExpression))
				newExpression = new ParenthesizedExpression(newExpression);
			return newExpression;
		}
		/// <summary>
		/// True when any entry is a LanguageElement of the given type; other entries are ignored,
		/// and a null or empty list gives false.
		/// </summary>
		private bool Contains(NodeList nodes, LanguageElementType elementType)
		{
			if((nodes == null) || (nodes.Count == 0))
				return false;
			for(int i = 0, count = nodes.Count; i < count; i++)
			{
				LanguageElement node = nodes[i] as LanguageElement;
				if((node != null) && (node.ElementType == elementType))
					return true;
			}
			return false;
		}
		/// <summary>
		/// A null creation is ignored; the initializer becomes both the creation's
		/// ObjectInitializer and one of its detail nodes.
		/// </summary>
		private void SetObjectInitializer(ObjectCreationExpression objectCreation, ObjectInitializerExpression objectInitializer)
		{
			if(objectCreation == null)
				return;
			objectCreation.ObjectInitializer = objectInitializer;
			AddDetailNodeIfNeeded(objectCreation, objectInitializer);
		}
		/// <summary>
		/// Builds one entry of a multi-member initializer. Names become references, an in
		/// expression becomes a reference to its range variable, a query identifier with a value
		/// becomes a member initializer named after it, and other expressions are cloned. Anything
		/// else gives null, which the caller drops.
		/// </summary>
		private Expression GetInitializer(object obj)
		{
			if(obj == null)
				return null;
			if(obj is string)
				return new ElementReferenceExpression((string)obj);
			if(obj is InExpression)
			{
				InExpression inExpr = (InExpression)obj;
				return new ElementReferenceExpression(inExpr.QueryIdent.Name, inExpr.QueryIdent.NameRange);
			}
			if(obj is QueryIdent)
			{
				QueryIdent queryIdent = (QueryIdent)obj;
				if(queryIdent.Expression == null)
					return new ElementReferenceExpression(queryIdent.Name, queryIdent.NameRange);
				Expression initializer = queryIdent.Expression.Clone() as Expression;
				MemberInitializerExpression memberInitializer = new MemberInitializerExpression();
				memberInitializer.Name = queryIdent.Name;
				memberInitializer.Value = initializer;
				memberInitializer.NameRange = queryIdent.NameRange;
				AddDetailNodeIfNeeded(memberInitializer, initializer);
				return memberInitializer;
			}
			if(obj is Expression)
			{
				Expression expression = (Expression)obj;
				return expression.Clone() as Expression;
			}
			return null;
		}
		/// <summary>
		/// Same mapping as GetInitializer, except that a query identifier with a value yields only
		/// its cloned value with no member name, as a lone selected expression needs.
		/// </summary>
		private Expression GetInitializerExpression(object obj)
		{
			if (obj == null)
				return null;
			if (obj is string)
				return new ElementReferenceExpression((string)obj);
			if (obj is InExpression)
			{
				InExpression inExpr = (InExpression)obj;
				return new ElementReferenceExpression(inExpr.QueryIdent.Name, inExpr.QueryIdent.NameRange);
			}
			if (obj is QueryIdent)
			{
				QueryIdent queryIdent = (QueryIdent)obj;
				if (queryIdent.Expression == null)
					return new ElementReferenceExpression(queryIdent.Name, queryIdent.NameRange);
				return queryIdent.Expression.Clone() as Expression;
			}
			if(obj is Expression)
			{
				Expression expression = (Expression)obj;
				return expression.Clone() as Expression;
			}
			return null;
		}
		/// <summary>
		/// Gathers name-only references to each range variable of every from clause and each let
		/// declaration, in clause order. Other clauses are skipped, and a null query gives an empty
		/// collection. Example: from a in x let b = a yields references to a and b.
		/// </summary>
		private LanguageElementCollection GetControlVariablesFromQuery(QueryExpression query)
		{
			LanguageElementCollection elements = new LanguageElementCollection();
			if(query == null)
				return elements;
			for (int i = 0; i < query.DetailNodeCount; i++)
			{
				LanguageElement node = query.DetailNodes[i] as LanguageElement;
				if (node == null)
					continue;
				if((node is FromExpression))
				{
					FromExpression from = (FromExpression)node;
					for(int j = 0; j < from.InExpressions.Count; j++)
					{
						InExpression inExpr = from.InExpressions[j] as InExpression;
						if((inExpr != null) && (inExpr.QueryIdent != null))
							elements.Add(new ElementReferenceExpression(inExpr.QueryIdent.Name));
					}
				}
				else if((node is LetExpression))
				{
					LetExpression let = (LetExpression)node;
					for(int j = 0; j < let.Declarations.Count; j++)
					{
						QueryIdent queryIdent = let.Declarations[j] as QueryIdent;
						if(queryIdent != null)
							elements.Add(new ElementReferenceExpression(queryIdent.Name));
					}
				}
			}
			return elements;
		}
		/// <summary>
		/// For a query identifier this returns its value expression, which may be null; any other
		/// element is returned unchanged.
		/// </summary>
		private LanguageElement GetAggregateFunctionOrProperty(LanguageElement intoTarget)
		{
			if(intoTarget == null)
				return null;
			if(intoTarget is QueryIdent)
			{
				QueryIdent query = (QueryIdent)intoTarget;
				return query.Expression;
			}
			return intoTarget;
		}
		/// <summary>
		/// Wraps the computed value of one into target in a member initializer named after the
		/// target. When no value can be built, the initializer carries only the name. No
		/// parentheses are added to the qualifier.
		/// </summary>
		private LanguageElement ProcessIntoTarget(Expression qualifier, TypeReferenceExpression lambdaParamType, string lambdaParamName, SourceRange lambdaParamNameRange, LanguageElement intoTarget)
		{
			if(intoTarget == null)
				return null;
			Expression initializer = CreateInitializerFromIntoTarget(qualifier, lambdaParamType, lambdaParamName, lambdaParamNameRange, intoTarget, false);
			MemberInitializerExpression memberInitializer = new MemberInitializerExpression();
			memberInitializer.Name = intoTarget.Name;
			memberInitializer.NameRange = intoTarget.NameRange;
			if(initializer != null)
			{
				memberInitializer.Value = initializer;
				AddDetailNodeIfNeeded(memberInitializer, initializer);
			}
			return memberInitializer;
		}
		/// <summary>
		/// Copies only the name, range and name range of the into target, not its value; a null
		/// expression or a missing target gives null.
		/// </summary>
		protected QueryIdent CreateQueryIdent(IntoExpression intoExpression)
		{
			if(intoExpression == null)
				return null;
			QueryIdent query = intoExpression.IntoTarget;
			if(query == null)
				return null;
			string queryName = query.Name;
			SourceRange nameRange = query.NameRange;
			SourceRange range = query.Range;
			QueryIdent queryIdent = new QueryIdent(queryName);
			queryIdent.SetRange(range);
			queryIdent.NameRange = nameRange;
			return queryIdent;
		}
		/// <summary>
		/// Null counts as not empty, so NeedInterpretSelector reports true for a target that is
		/// neither a reference nor a query identifier.
		/// </summary>
		private bool IsEmptyQueryIdent(QueryIdent queryIdent)
		{
			if(queryIdent == null)
				return false;
			return queryIdent.Expression == null;
		}
		/// <summary>
		/// False only for exactly one target that is a plain element reference or a query
		/// identifier without a value; any other count, zero included, gives true.
		/// </summary>
		protected bool NeedInterpretSelector(LanguageElementCollection selectorTargets)
		{
			if(selectorTargets.Count != 1)
				return true;
			LanguageElement target = selectorTargets[0];
			return !(target is ElementReferenceExpression) && !IsEmptyQueryIdent(target as QueryIdent);
		}
		/// <summary>
		/// True only when the query has exactly one clause, and that clause is a from clause with
		/// exactly one range variable.
		/// </summary>
		protected bool HasSingleInExpression(QueryExpression sql)
		{
			if((sql == null) || (sql.DetailNodeCount != 1))
				return false;
			FromExpression from = sql.DetailNodes[0] as FromExpression;
			return (from != null) && (from.InExpressions.Count == 1);
		}
		/// <summary>
		/// Checks only direct children: first the detail nodes, then the ordinary nodes.
		/// </summary>
		protected bool Contains(LanguageElement element, LanguageElementType elementType)
		{
			if(element == null)
				return false;
			return Contains(element.DetailNodes, elementType) || Contains(element.Nodes, elementType);
		}
		protected TypeReferenceExpression GetDeclarationType(LanguageElement e)
		{
			if(e is Member)
				return ((Member)e).MemberTypeReference;
			return null;
		}
		protected bool FromExpressionIsValid(FromExpression fromExpr)
		{
			return (fromExpr != null) && (fromExpr.ElementType == LanguageElementType.FromExpression) && (fromExpr.InExpressions != null) && (fromExpr.InExpressions.Count > 0);
		}
		/// <summary>
		/// Ignores null arguments and nodes already listed, so repeated calls for the same pair
		/// attach the node once.
		/// </summary>
		protected void AddDetailNodeIfNeeded(LanguageElement parent, LanguageElement node)
		{
			if((parent == null) || (node == null))
				return;
			NodeList details = parent.DetailNodes;
			if(!details.Contains(node))
				parent.AddDetailNode(node);
		}
		protected MethodCallExpression CreateExtensionMethodCallExpression(Expression source, string name, SourceRange nameRange, params TypeReferenceExpression[] typeArguments)
		{
			return CreateExtensionMethodCallExpression(source, name, nameRange, true, typeArguments);
		}
		/// <summary>
		/// The cloned qualifier is added as a node of the method reference and each type argument
		/// as a detail node, and then the reference becomes a node of the call.
		/// </summary>
		protected MethodCallExpression CreateExtensionMethodCallExpression(Expression source, string name, SourceRange nameRange, bool addParens, params TypeReferenceExpression[] typeArguments)
		{
			Expression qualifier = CreateExtensionMethodQualifier(source, addParens);
			MethodReferenceExpression reference = new MethodReferenceExpression(qualifier, name, nameRange);
			reference.AddNode(qualifier);
			if((typeArguments != null) && (typeArguments.Length > 0))
			{
				for(int i = 0; i < typeArguments.Length; i++)
				{
					TypeReferenceExpression typeArgument = typeArguments[i];
					reference.TypeArguments.Add(typeArgument);
					AddDetailNodeIfNeeded(reference, typeArgument);
				}
			}
			MethodCallExpression mce = new MethodCallExpression(reference);
			mce.AddNode(reference);
			return mce;
		}
		protected QueryIdent CreateDeclaration(TypeReferenceExpression decType, string name, SourceRange nameRange, Expression expr)
		{
			// A non-null value is also attached as a detail node of the new query identifier.
			QueryIdent variableDeclaration = new QueryIdent();
			variableDeclaration.MemberTypeReference = decType;
			variableDeclaration.Name = name;
			variableDeclaration.NameRange = nameRange;
			variableDeclaration.Expression = expr;
			AddDetailNodeIfNeeded(variableDeclaration, expr);
			return variableDeclaration;
		}
		protected InExpression CreateInExpression(QueryIdent ident, Expression expression)
		{
			// The range variable and its source expression are each set as a property and attached
			// as a detail node.
			InExpression inExpression = new InExpression();
			inExpression.QueryIdent = ident;
			AddDetailNodeIfNeeded(inExpression, ident);
			inExpression.Expression = expression;
			AddDetailNodeIfNeeded(inExpression, expression);
			return inExpression;
		}
		protected MemberInitializerExpression CreateMemberInitializerExpression(string name, SourceRange nameRange, Expression value)
		{
			MemberInitializerExpression memberInitializer = new MemberInitializerExpression();
			memberInitializer.Name = name;
			memberInitializer.NameRange = nameRange;
			if(value != null)
			{
				memberInitializer.Value = value;
				AddDetailNodeIfNeeded(memberInitializer, value);
			}
			return memberInitializer;
		}
		protected LambdaExpression CreateLambdaExpression(TypeReferenceExpression paramType, string paramName, SourceRange paramNameRange, Expression expr)
		{
			return CreateLambdaExpression(paramType, paramName, paramNameRange, expr, false);
		}
		protected LambdaExpression CreateLambdaExpression(TypeReferenceExpression paramType, string paramName, SourceRange paramNameRange, Expression expr, bool isAggregate)
		{
			LambdaExpression lambda = LambdaFunctionExpressionHelper.CreateLambdaFunction(); ;
			// A null parameter name gives a lambda with no parameter, and a null body gives one
			// with no body.
			if(paramName != null)
			{
				LambdaImplicitlyTypedParam param = new LambdaImplicitlyTypedParam(paramName);
				if(paramType != null)
					param.MemberTypeReference = paramType;
				param.NameRange = paramNameRange;
				lambda.AddParameter(param);
			}
			ElementReferenceExpression er = expr as ElementReferenceExpression;
			// With isAggregate set and a body that is only a reference to the parameter, compared
			// case-sensitively, the body becomes a greater-than-zero test. Example: Sum(x) with
			// parameter x gives x => x > 0, while Sum(x.Price) keeps x => x.Price.
			if(isAggregate && (er != null) && paramName != null && String.Compare(er.Name, paramName, false) == 0)
			{
				PrimitiveExpression primExpr = new PrimitiveExpression("0");
				primExpr.PrimitiveType = PrimitiveType.Int32;
				LanguageElement condStmt = new RelationalOperation(
					new ElementReferenceExpression(paramName),
					RelationalOperator.GreaterThan,
					primExpr);
				lambda.AddNode(condStmt);
			}
			else
			if(expr != null)
				lambda.AddNode(expr);
			return lambda;
		}
		protected LambdaExpression CreateLambdaExpression(TypeReferenceExpression[] paramTypes, string[] paramNames, SourceRange[] paramNameRanges, LanguageElementCollection declarations)
		{
			LambdaExpression lambda = LambdaFunctionExpressionHelper.CreateLambdaFunction(); ;
			// paramTypes and paramNameRanges are read at every index of paramNames, so they must
			// be at least as long.
			if(paramNames != null)
			{
				for(int i = 0; i < paramNames.Length; i++)
				{
					LambdaImplicitlyTypedParam param = new LambdaImplicitlyTypedParam(paramNames[i]);
					param.MemberTypeReference = paramTypes[i];
					param.NameRange = paramNameRanges[i];
					lambda.AddParameter(param);
				}
			}
			Expression initializerExpr = null;
			// Without declarations the body is built from the parameter names. With a and b that
			// body is an object creation initializing a and b, and name and range arrays of
			// different lengths leave the lambda without a body.
			if(declarations != null)
				initializerExpr = FormAnonymousTypeIfNeeded(declarations);
			else 
				initializerExpr = FormAnonymousTypeIfNeeded(paramNames, paramNameRanges);
			if(initializerExpr != null)
				lambda.AddNode(initializerExpr);
			return lambda;
		}
		protected Expression FormAnonymousTypeIfNeeded(QueryExpression query)
		{
			// A null query gives null, but a query with no from or let variables gives an empty
			// object creation.
			if(query == null)
				return null;
			LanguageElementCollection declarations = GetControlVariablesFromQuery(query);
			return FormAnonymousTypeIfNeeded(declarations);
		}
		protected Expression FormAnonymousTypeIfNeeded(SelectExpression selectExpr)
		{
			if(selectExpr == null)
				return null;
			return FormAnonymousTypeIfNeeded(selectExpr.ReturnedElements);
		}
		protected Expression FormAnonymousTypeIfNeeded(object qualifier, TypeReferenceExpression lambdaParamType, string lambdaParamName, SourceRange lambdaParamNameRange, LanguageElementCollection intoTargets)
		{
			LanguageElement[] processedIntoTargets = ProcessIntoTargets(qualifier, lambdaParamType, lambdaParamName, lambdaParamNameRange, intoTargets);
			return FormAnonymousTypeIfNeeded(processedIntoTargets);
		}
		protected Expression FormAnonymousTypeIfNeeded(LanguageElementCollection declarations)
		{
			if(declarations == null)
				return null;
			LanguageElement[] decls = new LanguageElement[declarations.Count];
			declarations.CopyTo(decls, 0);
			return FormAnonymousTypeIfNeeded(decls);
		}
		protected Expression FormAnonymousTypeIfNeeded(string[] paramNames, SourceRange[] paramNameRanges)
		{
			// Null arrays or arrays of different lengths give null; otherwise each name becomes a
			// reference that carries its range.
			if((paramNames == null) || (paramNameRanges == null) || (paramNames.Length != paramNameRanges.Length))
				return null;
			int paramCount = paramNames.Length;
			LanguageElement[] declarations = new LanguageElement[paramCount];
			for(int i = 0; i < paramCount; i++)
				declarations[i] = new ElementReferenceExpression(paramNames[i], paramNameRanges[i]);
			return FormAnonymousTypeIfNeeded(declarations);
		}
		/// <summary>
		/// None gives an object creation with a null type and no initializer. One gives that
		/// declaration's bare expression from GetInitializerExpression. Two or more give an object
		/// creation with one initializer entry for each declaration that GetInitializer can map.
		/// Example: references a and b produce a creation initializing a and b, and a lone a
		/// produces just a.
		/// </summary>
		protected Expression FormAnonymousTypeIfNeeded(object[] declarations)
		{
			ObjectCreationExpression creationExpr = new ObjectCreationExpression(null);
			if((declarations == null) || (declarations.Length == 0))
				return creationExpr;
			if(declarations.Length == 1)
			return GetInitializerExpression(declarations[0]);
			ObjectInitializerExpression objectInitExpr = new ObjectInitializerExpression();
			if(declarations != null)
				for(int i = 0; i < declarations.Length; i++)
				{
					Expression initializer = GetInitializer(declarations[i]);
					if(initializer != null)
						objectInitExpr.AddInitializer(initializer);
				}
			SetObjectInitializer(creationExpr, objectInitExpr);
			return creationExpr;
		}
		/// <summary>
		/// Null when the target or its value is missing. A value that is not a call becomes a
		/// member access on the qualifier, or a plain reference when the qualifier's name matches
		/// it ignoring case. Example: qualifier g with Count gives g.Count, while qualifier count
		/// with Count gives Count. A call becomes the same-named extension call on the qualifier,
		/// with each argument cloned into an aggregate lambda over the iterator.
		/// </summary>
		protected Expression CreateInitializerFromIntoTarget(Expression qualifier, TypeReferenceExpression lambdaParamType, string lambdaParamName, SourceRange lambdaParamNameRange, LanguageElement intoTarget, bool addParens)
		{
			if(intoTarget == null)
				return null;
			LanguageElement intoValue = GetAggregateFunctionOrProperty(intoTarget);
			if(intoValue == null)
				return null;
			if(!(intoValue is MethodCallExpression))
			{
				if((qualifier != null) && String.Compare(qualifier.Name, intoValue.Name, true) == 0)
					return new ElementReferenceExpression(intoValue.Name, intoValue.NameRange);
				return new QualifiedElementReference(qualifier, intoValue.Name, intoValue.NameRange);
			}
			MethodCallExpression fun = (MethodCallExpression)intoValue;
			MethodCallExpression aggregateFunction = CreateExtensionMethodCallExpression(qualifier, fun.Name, fun.NameRange, addParens);
			for(int i = 0, c = fun.ArgumentsCount; i < c; i++)
			{
				LambdaExpression lambda = CreateLambdaExpression(lambdaParamType, lambdaParamName, lambdaParamNameRange, fun.Arguments[i].Clone() as Expression, true);
				aggregateFunction.AddArgument(lambda);
			}
			return aggregateFunction;
		}
		/// <summary>
		/// A string qualifier becomes a reference with that name and an Expression is used
		/// directly; any other qualifier, null included, leaves the calls without one. Null into
		/// targets produce nothing, so the array can be shorter than the collection.
		/// </summary>
		protected LanguageElement[] ProcessIntoTargets(object qualifier, TypeReferenceExpression lambdaParamType, string lambdaParamName, SourceRange lambdaParamNameRange, LanguageElementCollection intoTargets)
		{
			ArrayList processedIntoTargets = new ArrayList();
			Expression qual = null;
			if(qualifier is string)
				qual = new ElementReferenceExpression((string)qualifier);
			else if(qualifier is Expression)
				qual = (Expression)qualifier;
			if(intoTargets != null)
				for(int i = intoTargets.Count, j = 0; j < i; j++)
				{
					LanguageElement intoTarget = intoTargets[j];
					LanguageElement element = ProcessIntoTarget(qual, lambdaParamType, lambdaParamName, lambdaParamNameRange, intoTarget);
					if(element != null)
						processedIntoTargets.Add(element);
				}
			return (LanguageElement[])processedIntoTargets.ToArray(typeof(LanguageElement));
		}
		public QueryExpressionTranslator Translator { get { return _Translator; } }
		public SourceTreeEnumerationMode EnumerationMode { get { return SourceTreeEnumerationMode.MultiRecursivePass; } }
	}
}
