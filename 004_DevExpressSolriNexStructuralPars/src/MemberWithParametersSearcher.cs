namespace DevExpress.SolriNex.StructuralParser
{
	#region Using directives

	using System;

	#endregion Using directives

	/// <summary>
	/// Performs searching for references to members supporting parameters (methods, properties, indexers).
	/// <para/> It is supposed that this searcher is descendant type for searching all members supporting parameters types.
	/// It uses target members parameters for comparison search candidates. Descendant classes in inheritance hierarchy chain differ in search strategy
	/// and supported reference types.
	/// </summary>
	/// <example>All member with parameters searchers support expression initializer reference (<see cref="IMemberInitializerExpression"/>),
	/// method call statement reference (<see cref="IMethodCallStatement"/>) and method call expression
	/// reference (<see cref="IMethodCallExpression"/>).
	/// <para/> Additionally object creation searcher supports object initializer reference (<see cref="IShortInitializeExpression"/>),
	/// constructor initializer reference (<see cref="IConstructorInitializerElement"/>) and object creation expression reference (<see cref="IObjectCreationExpression"/>).
	/// </example>
	public abstract class MemberWithParametersSearcher : SearcherBase
	{
		#region Inner types

		#endregion Inner types

		#region Fields

		#endregion Fields

		#region Construction

		#endregion Construction
		public MemberWithParametersSearcher(ISourceTreeResolver resolver)
			: base(resolver)
		{
		}

		#region Properties

		#endregion Properties

		#region Methods

		#region Private

		bool CompareDeclarations(IMemberElement first, IMemberElement second)
		{
			// The two-argument overload always asks for overridden members to be compared as well.
			return CompareDeclarations(first, second, true);
		}
		/// <summary>
		/// Prototypes and bodies are compared on equal terms: if only one side is a prototype, the
		/// other is replaced by its prototype when the resolver finds one, otherwise the two are
		/// compared directly.
		/// </summary>
		bool CompareDeclarations(IMemberElement first, IMemberElement second, bool checkOverriden)
		{
			if (first == null || second == null)
				return false;

			// Both are prototypes already, so no lookup is needed.
			if ((first is IMethodPrototypeElement) && (second is IMethodPrototypeElement))
				return DeclarationsMatch(first, second, checkOverriden);

			if (first is IMethodPrototypeElement)
			{
				IMethodPrototypeElement prototype = Resolver.FindPrototype(second as IMethodElement);
				if (prototype != null)
					return DeclarationsMatch(first, prototype, checkOverriden);
			}
			if (second is IMethodPrototypeElement)
			{
				// The cast assumes that a member paired with a prototype is a method; any other
				// member type would throw here.
				IMethodPrototypeElement prototype = Resolver.FindPrototype((IMethodElement)first);
				if (prototype != null)
					return DeclarationsMatch(prototype, second, checkOverriden);
			}
			return DeclarationsMatch(first, second, checkOverriden);
		}
		/// <summary>
		/// A generic declaration matches a reference with explicit type arguments by full name, but
		/// a reference without them matches by name alone, so inferred generic calls are still
		/// found.
		/// </summary>
		bool IsValidGenericReference(IMemberElement element, IExpression reference)
		{
			if (element == null || reference == null)
				return false;

			IGenericExpression generic = reference as IGenericExpression;

			if (generic != null && generic.IsGeneric)
				return NamesMatch(element, reference);

			return NamesMatch(element, reference, false/*don't compare generic arguments*/);
		}

		/// <summary>
		/// Returns the type of the expression in an enclosing add or remove handler statement, or
		/// the event itself when that type cannot be resolved; null when there is no such handler
		/// or its expression has no declaration.
		/// </summary>
		static IElement GetAddRemoveHandlerDelegate(ISourceTreeResolver resolver, IElement start)
		{
			IHandlerStatement parentHandler = LiteModelUtils.GetParentAddRemoveHandler(start);
			if (parentHandler == null)
				return null;

			IElement expressionDeclaration = resolver.FindFirstElementDeclaration(parentHandler.Expression);
			if (expressionDeclaration == null)
				return null;

			IElement expressionType = resolver.ResolveElementType(expressionDeclaration);
			if (expressionType != null)
				return expressionType;

			return expressionDeclaration as IEventElement;
		}
		#endregion Private

		#region Protected

		bool IsPrivate(IElement declaration)
		{
			// The cast throws when the declaration is not a member, so callers must pass member
			// declarations only.
			return ((IMemberElement)declaration).Visibility == MemberVisibility.Private;
		}
		bool SupportsParenslessCalls(IElement start)
		{
			// Without a language service, calls without parentheses are treated as unsupported.
			if(ParserServices.LanguageService == null)
				return false;
			return ParserServices.SupportsParenslessCalls(start);
		}

		bool InAspTag(IExpression expression)
		{
			return (expression.Parent) is LiteAspxFieldElement;
		}
		/// <summary>
		/// Decides whether overloads are narrowed by argument list. Arguments are ignored for
		/// untyped languages, implicit variables, the operand of an address-of expression,
		/// arguments of an object creation, and bare name references unless the language allows
		/// calls without parentheses outside an ASP field.
		/// </summary>
		bool NeedToFilterByArguments(IExpression expression, IExpressionCollection arguments)
		{
			if (expression == null)
				return false;

			// Unlike the checks below, this dereferences the language service without a null
			// check.
			string langID = ParserServices.LanguageService.GetLanguageID(expression);
			if (!ParserServices.LanguageService.SupportsTypes(langID, true))
				return false;

			if (Resolver.IsImplicitVariableReference(expression))
				return false;

			IAddressOfExpression gotoDeclaration = expression.GetParent(LanguageElementType.AddressOfExpression) as IAddressOfExpression;
			if (gotoDeclaration != null && gotoDeclaration.Expression == expression)
				return false;

			IObjectCreationExpression objectCreation = expression.GetParent(LanguageElementType.ObjectCreationExpression) as IObjectCreationExpression;
			if (objectCreation != null && objectCreation.Arguments.IndexOf(expression) >= 0)
				return false;

			if (expression is IElementReferenceExpression)
			{
				if (!SupportsParenslessCalls(expression) || InAspTag(expression))
					return false;
			}

			return true;
		}

		protected virtual bool IsValidReference(IMemberElement element, IExpression reference)
		{
			if (element == null || reference == null)
				return false;

			IGenericElement generic = element as IGenericElement;
			if (generic != null && generic.IsGeneric)
				return IsValidGenericReference(element, reference);

			return NamesMatch(element, reference);
		}
		/// <summary>
		/// Accepts only call, name and member-initializer nodes; an object creation counts only
		/// where the language allows creating objects from a method.
		/// </summary>
		protected bool IsValidReference(IElement element)
		{
			if (element is IMethodCallStatement
				|| element is IMethodCallExpression
				|| element is IElementReferenceExpression
				|| element is IMemberInitializerExpression)
				return true;

			if (!(element is IObjectCreationExpression))
				return false;

			IObjectCreationExpression obj = ((IObjectCreationExpression)element);
			string langID = ParserServices.LanguageService.GetLanguageID(element);
			return ParserServices.LanguageService.SupportsObjectCreationFromMethod(langID, true);
		}
		/// <summary>
		/// Picks the part of the candidate that names the member: the name itself, the source of a
		/// call, or the type of an object creation. Returns null when that part is missing or its
		/// name does not match the declaration.
		/// </summary>
		protected IExpression GetElementReference(IElement element, IElement declaration)
		{
			if (element == null || declaration == null)
				return null;

			IExpression reference = null;
			IMemberElement memberDeclaration = (IMemberElement)declaration;

			if (element is IElementReferenceExpression)
				reference = (IElementReferenceExpression)element;
			else if (element is IMemberInitializerExpression)
				reference = (IMemberInitializerExpression)element;
			else if (element is IMethodCallStatement || element is IMethodCallExpression)
				reference = ((IWithSource)element).Source as IMethodReferenceExpression; // Method reference
			else if (element is IObjectCreationExpression)
				reference = ((IObjectCreationExpression)element).ObjectType; // Constructor reference
			if (reference == null)
				 return null;

			if (IsValidReference(memberDeclaration, reference))
				return reference;

			return null;
		}
		protected IExpressionCollection GetArguments(IElement element)
		{
			if (element == null)
				return null;

			if (element is IMethodCallStatement)
				return ((IMethodCallStatement)element).Arguments;
			if (element is IMethodCallExpression)
				return ((IMethodCallExpression)element).Arguments;

			return null;
		}

		/// <summary>
		/// The order matters: the cheap node-type and name checks run before the resolver looks up
		/// overloads, so most candidates are rejected without resolution.
		/// </summary>
		protected override bool CheckElement(IElement element, IElement declaration)
		{
			if (!IsValidReference(element))
				return false;

			IExpression reference = GetElementReference(element, declaration);
			if (reference == null)
				return false;

			IExpressionCollection arguments = GetArguments(element);
			bool shouldCheckArguments = NeedToFilterByArguments(reference, arguments);

			IElementCollection declarations = Resolver.FindMethodDeclarations(reference, arguments, IsPrivate(declaration), shouldCheckArguments);
			// When arguments were not used to narrow overloads and several remain, the surrounding
			// delegate or event context is used to pick among them.
			declarations = Resolver.FilterExplicitDeclarationsIfNeeded(declarations, reference);
			if (declarations != null && declarations.Count > 1 && !shouldCheckArguments)
				declarations = FilterByContext(Resolver, reference, declarations);

			// The context filter may return null when no delegate context is found, which rejects
			// the candidate.
			if (declarations == null || declarations.Count == 0)
				return false;

			IMemberElement mbrDeclaration = declaration as IMemberElement;
			// A single matching overload is enough to count the candidate as a reference.
			for (int i = 0; i < declarations.Count; i++)
			{
				if (CompareDeclarations(mbrDeclaration, declarations[i] as IMemberElement, CheckOverriden))
					return true;
			}
			return false;
		}
		#endregion Protected

		/// <summary>
		/// Filters passed to method elements declarations by delegate or event handler context in which current method is started
		/// (i.e. filters overloaded methods in context of passing them as parameter).
		/// </summary>
		/// <param name="start">An expression element which will be initialized corresponding filters types.</param>
		/// <param name="elements">A collection of methods which will be filtered by delegate or event handler type.</param>
		/// <returns>A collection with filtered methods according to context.</returns>
		public static IElementCollection FilterByContext(IExpression start, IElementCollection elements)
		{
			return FilterByContext(ParserServices.SourceTreeResolver, start, elements);
		}
		/// <summary>
		/// Returns the input unchanged on null input, but null when no delegate or event context
		/// exists, so callers must handle both.
		/// </summary>
		public static IElementCollection FilterByContext(ISourceTreeResolver resolver, IExpression start, IElementCollection elements)
		{
			if (start == null || elements == null)
				return elements;

			// Explicit interface implementers are filtered by their qualifier alone, with no
			// delegate matching.
			if (LiteModelUtils.IsExplicitImplementer(start))
				return resolver.FilterExplicitDeclarationsIfNeeded(elements, start);

			IElementCollection delegates = FindAllDelegatesInContext(resolver, start);
			if (delegates == null || delegates.Count == 0)
				return null;

			IElementCollection result = new IElementCollection();

			foreach (IElement element in delegates)
			{
				IDelegateElement delegateElement = element as IDelegateElement;
				if (delegateElement != null)
				{
					// Resolve generic parameter types if needed
					ITypeReferenceExpressionCollection types = TypeInferenceHelper.GetParameterTypes(delegateElement.Parameters);
					// Generic overloads are bound with the delegate's parameter types before
					// matching, so a generic method can match a concrete delegate.
					LiteExpressionCollection expressions = new LiteExpressionCollection();
					expressions.AddRange(types);
					System.Collections.Hashtable argumentTypes = ArgumentsHelper.ResolveArgumentTypes(resolver, expressions, false);
					elements = GenericElementActivator.ActivateMembersIfNeeded(resolver, elements, expressions, null, argumentTypes);

					ElementFilterBase matchingFilter = new MatchDelegateFilter(resolver, delegateElement, start);
					result.AddRange(matchingFilter.Apply(elements));
				}
				// An event keeps only methods whose parameters match the event's, checked against
				// every candidate.
				IEventElement eventElement = element as IEventElement;
				if (eventElement != null)
				{
					foreach (IElement elem in elements)
					{
						IMethodElement methodElement = elem as IMethodElement;
						if (methodElement != null)
						{
							if (SignatureHelper.DelegateParametersMatch(resolver, start, methodElement.Parameters, eventElement.Parameters))
								result.Add(methodElement);
						}
					}
				}
			}

			return result;
		}
		/// <summary>
		/// Returns only the first context type, and null when it is not a delegate.
		/// </summary>
		public static IDelegateElement FindDelegateInContext(ISourceTreeResolver resolver, IExpression start)
		{
			IElementCollection delegates = FindAllDelegatesInContext(resolver, start);
			if (delegates == null || delegates.Count == 0)
				return null;

			return delegates[0] as IDelegateElement;
		}
		public static IElementCollection FindAllDelegatesInContext(ISourceTreeResolver resolver, IExpression start)
		{
			if (resolver == null || start == null)
				return null;

			IElementCollection result = new IElementCollection();

			// A handler statement gives an exact context, so inference is skipped.
			IElement addRemoveHandlerDelegate = GetAddRemoveHandlerDelegate(resolver, start);
			if (addRemoveHandlerDelegate != null)
			{
				result.Add(addRemoveHandlerDelegate);
				return result;
			}

			// If start has FilterType = AddressOf, then start is not a delegate but
			// has the parent with FilterType = ElementAssignment (left part). So, when no one filter matches the start,
			// inference must be called with AddressOf expression as main one.
			IExpression mainExpression = start;
			if (start.Parent is IAddressOfExpression)
				mainExpression = start.Parent as IExpression;

			LambdaExpressionInference inference = new LambdaExpressionInference(resolver);

			// Type resolver cannot estimate a context type correctly, so all potential reference types are collected via inference.
			ITypeReferenceExpressionCollection delegateTypes = inference.GetAllTypesFromExpressionContext(mainExpression);
			if (delegateTypes == null || delegateTypes.Count == 0)
				return null;

			// Inferred types that do not resolve to a delegate are dropped; the result may be
			// empty but not null.
			foreach (ITypeReferenceExpression typeRef in delegateTypes)
			{
				addRemoveHandlerDelegate = TypeInferenceHelper.GetLambdaDelegate(resolver, typeRef);
				if (addRemoveHandlerDelegate != null)
					result.Add(addRemoveHandlerDelegate);
			}

			return result;
		}
		#endregion Methods
	}
}
