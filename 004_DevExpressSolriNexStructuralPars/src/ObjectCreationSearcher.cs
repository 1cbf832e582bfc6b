namespace DevExpress.SolriNex.StructuralParser
{
	#region Using directives

	using System;

	#endregion Using directives

	/// <summary>
	/// Performs searching for references to constructor declarations. Supports constructor types of object creation.
	/// </summary>
	public class ObjectCreationSearcher : MemberWithParametersSearcher
	{
		#region Inner types

		#endregion Inner types

		#region Fields

		#endregion Fields

		#region Construction
		/// <summary>
		/// Initializes a new instance of the <see cref="ObjectCreationSearcher"/> class with specified source tree resolver.
		/// </summary>
		/// <param name="resolver">A source tree resolver which will be used by searcher during search process.</param>
		public ObjectCreationSearcher(ISourceTreeResolver resolver)
			: base (resolver)
		{
		}
		#endregion Construction

		#region Properties

		#endregion Properties

		#region Methods

		#region Private
		/// <summary>
		/// Any method declaration passes here; whether it is a constructor is checked afterwards by
		/// the caller.
		/// </summary>
		bool CheckElementType(IElement element, IElement declaration)
		{
			return
				(declaration is IMethodElement) &&
				(element is IObjectCreationExpression ||
				 element is IConstructorInitializerElement ||
				 IsValidReference(element) ||
				 IsConstructorCallWithoutNew(element)
				 );
		}

		/// <summary>
		/// Counts as a call without new only in languages that allow root members, and only for
		/// method reference nodes.
		/// </summary>
		bool IsConstructorCallWithoutNew(IElement element)
		{
			if (element == null)
				return false;
			return ParserServices.SupportsRootMembers(element) && element is IMethodReferenceExpression;
		}
		bool CheckDeclarations(IElement declaration, IElementCollection declarations)
		{
			if (declarations == null || declarations.Count == 0)
				return false;

			for (int i = 0; i < declarations.Count; i++)
			{
				if (DeclarationsMatch(declaration, declarations[i]))
					return true;
			}
			return false;
		}
		/// <summary>
		/// Only bare this or base targets are resolved here; qualified initializers go to the
		/// general member search.
		/// </summary>
		bool IsThisOrBaseInitializer(IConstructorInitializerElement initializer)
		{
			if (initializer == null)
				return false;
			if (initializer.Target != InitializerTarget.Base && initializer.Target != InitializerTarget.This)
				return false;
			// Check if expression is 'this' or 'base' only. Left will be handeled in base.CheckElement(...).
			return !(initializer.Expression is IElementReferenceExpression);
		}
		bool CheckObjectCreationOrConstructorInitializer(IElement element, IElement declaration)
		{
			IObjectCreationExpression occ = element as IObjectCreationExpression;
			IConstructorInitializerElement cie = element as IConstructorInitializerElement;

			IExpressionCollection arguments = null;
			if (occ != null)
				arguments = occ.Arguments;
			else if (cie != null)
				arguments = cie.Arguments;

			// The assembly search option is switched off while constructors are looked up, and the
			// finally block restores it even if the lookup throws.
			bool onlyInFile = Resolver.Options.SearchInAssemblies;
			Resolver.Options.SearchInAssemblies = false;
			try
			{
				IElementCollection declarations = null;
				if (occ != null)
					declarations = Resolver.FindConstructors(occ, arguments);
				else if (cie != null && IsThisOrBaseInitializer(cie))
					declarations = Resolver.FindConstructors(cie, arguments);
				else
				{
					// Other reference forms fall back to the general member check, which still
					// runs with the assembly search switched off.
					if (IsValidReference(element))
						return base.CheckElement(element, declaration);
					return false;
				}

				return CheckDeclarations(declaration, declarations);
			}
			finally
			{
				Resolver.Options.SearchInAssemblies = onlyInFile;
			}
		}
		bool CheckConstructorCallWithoutNew(IElement element, IElement declaration)
		{
			if (element == null)
				return false;
			if (!IsConstructorCallWithoutNew(element))
				return false;
			IMethodReferenceExpression methodReference = element as IMethodReferenceExpression;
			if (methodReference == null)
				return false;
			IMethodCallExpression mce = methodReference.Parent as IMethodCallExpression;
			if (mce == null)
				return false;
			IElementCollection declarations = Resolver.FindConstructors(methodReference, mce.Arguments);
			return CheckDeclarations(declaration, declarations);
		}
		/// <summary>
		/// A short initializer is handled separately because it names no type of its own.
		/// </summary>
		bool IsShortInitialize(IElement element, IElement declaration)
		{
			return element is IShortInitializeExpression &&
				   ElementFilters.IsConstructor(declaration);
		}
		bool CheckShortInitialize(IElement element, IElement declaration)
		{
			IShortInitializeExpression shortInitialize = element as IShortInitializeExpression;
			if (shortInitialize == null)
				return false;
			// The type comes from the declaration that holds the initializer. A parent without a
			// type, or a type that does not resolve, is rejected.
			IHasType hasType = shortInitialize.Parent as IHasType;
			if (hasType == null)
				return false;
			if (hasType.Type == null)
				return false;
			ITypeReferenceExpression typeReference = (ITypeReferenceExpression)hasType.Type;
			ITypeElement targetType = Resolver.ResolveType(typeReference) as ITypeElement;
			if (targetType == null)
				return false;
			// The constructor's own type is checked first, so overloads are looked up only on the
			// right type.
			if (!DeclarationsMatch(declaration.ParentType, targetType))
				return false;
			IElementCollection ctors = Resolver.FindConstructors(element, targetType, shortInitialize.Arguments);
			return CheckDeclarations(declaration, ctors);
		}
		#endregion Private

		#region Protected

		#endregion Protected

		#region Public Overridden
		/// <summary>
		/// Determines whether the declaration is supported by searcher.
		/// </summary>
		/// <param name="element">An element which is a candidate for relation with declaration.</param>
		/// <param name="declaration">An element representing a constructor declaration.</param>
		/// <returns>True if object creation references constructor declaration otherwise false.
		/// </returns>
		protected override bool CheckElement(IElement element, IElement declaration)
		{
			// This check must come first, because short initializers fail the element type check
			// below.
			if (IsShortInitialize(element, declaration))
				return CheckShortInitialize(element, declaration);

			if (!CheckElementType(element, declaration))
				return false;

			IMethodElement method = (IMethodElement)declaration;
			if (!method.IsConstructor)
				return false;

			if (CheckObjectCreationOrConstructorInitializer(element, declaration))
				return true;

			// Reached only when the creation and initializer checks fail.
			return CheckConstructorCallWithoutNew(element, declaration);
		}
		/// <summary>
		/// Determines whether the searcher supports a declaration.
		/// </summary>
		/// <param name="declaration">An element representing member declaration which should be supported.</param>
		/// <returns>True if searcher supports declaration otherwise false.</returns>
		public override bool Supports(IElement declaration)
		{
			return DeclarationTester.IsConstructor(declaration);
		}
		#endregion Public Overridden

		#endregion Methods
	}
}
