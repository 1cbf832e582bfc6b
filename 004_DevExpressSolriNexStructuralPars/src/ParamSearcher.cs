namespace DevExpress.SolriNex.StructuralParser
{
	#region Using directives


	#endregion Using directives

	/// <summary>
	/// Performs searching for references to parameter declarations.
	/// </summary>
	public class ParamSearcher : SearcherBase
	{
		#region Inner types

		#endregion Inner types

		#region Fields

		#endregion Fields

		#region Construction
		/// <summary>
		/// Initializes a new instance of the <see cref="ParamSearcher"/> class with specified source tree resolver.
		/// </summary>
		/// <param name="resolver">A source tree resolver which will be used by searcher during search process.</param>
		public ParamSearcher(ISourceTreeResolver resolver)
			: base(resolver)
		{
		}
		#endregion Construction

		#region Properties

		#endregion Properties

		#region Methods

		#region Private
		bool InAttributeVariableInitializer(IElement element)
		{
			return element != null && element.Parent is IAttributeVariableInitializer;
		}
		#endregion Private

		#region Protected
		protected bool IsValidReference(IElement element)
		{
			return element is IElementReferenceExpression;
		}

		#endregion Protected

		#region Public Overridden

		/// <summary>
		/// Determines whether the searcher finds occurence between references and declarations.
		/// </summary>
		/// <param name="element">An element which is a candidate for reference.</param>
		/// <param name="declaration">An element representing parameter declaration.</param>
		/// <returns>True if searcher finds occurence between reference and declaration otherwise false.</returns>
		protected override bool CheckElement(IElement element, IElement declaration)
		{
			// Only two places are searched: attribute initializers and the body enclosing the
			// parameter's owner. A candidate anywhere else leaves the declarator null and is
			// rejected.
			if (declaration == null || element == null)
				return false;

			// In attribute argument reference cannot be used like other references.
			// All references other than from attribute members are references within scopes.
			IElement declarator = null;
			if (InAttributeVariableInitializer(element))
			{
				IElementReferenceExpression reference = element as IElementReferenceExpression;
				if (reference == null)
					return false;
				if (!NamesMatch(element, declaration))
					return false;
				// Attribute arguments sit outside the local scope, so the general declaration
				// lookup is used.
				declarator = Resolver.FindFirstDeclaration(reference);
			}
			else if (element.IsParentedBy(SourceModelUtils.GetParent(declaration)))
			{
				// Assumes parameter declarations are local declarations; the cast throws
				// otherwise.
				if (!DeclarationTester.IsSuitableForLocalReference((ILocalDeclaration)declaration, element))
					return false;
				if (!NamesMatch(element, declaration))
					return false;
				declarator = Resolver.FindLocalDeclaration(element);
			}
			if (declarator == null) 
				return false;

			return DeclarationsMatch(declaration, declarator);
		}
		/// <summary>
		/// Determines whether the searcher supports the specified declaration.
		/// </summary>
		/// <param name="declaration">An element representing a declaration element in code.</param>
		/// <returns>True if searcher supports the declaration otherwise false.</returns>
		public override bool Supports(IElement declaration)
		{
			return declaration != null && declaration is IParameterElement;
		}

		#endregion Public Overridden

		#endregion Methods
	}
}
