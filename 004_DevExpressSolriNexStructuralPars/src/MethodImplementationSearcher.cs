namespace DevExpress.SolriNex.StructuralParser
{
	#region Using directives


	#endregion Using directives

	/// <summary>
	/// Performs searching for references to method implementations.
	/// </summary>
	/// <example>As an example if method has prototype declaration in interface and has implementation in class which implements that interface.
	/// If implementation searcher started for interface method prototype then it will find implementation method declaration considering type name.</example>
	public class MethodImplementationSearcher : SearcherBase
	{
		#region Inner types

		#endregion Inner types

		#region Fields

		#endregion Fields

		#region Construction
		/// <summary>
		/// Initializes a new instance of the <see cref="MethodImplementationSearcher"/> class with specified source tree resolver.
		/// </summary>
		/// <param name="resolver">A source tree resolver which will be used by searcher during search process.</param>
		public MethodImplementationSearcher(ISourceTreeResolver resolver)
			: base(resolver)
		{
		}
		#endregion Construction

		#region Properties

		#endregion Properties

		#region Methods

		#region Private

		#endregion Private

		#region Protected

		/// <summary>
		/// Determines whether the searcher finds occurence of method implemenation.
		/// </summary>
		/// <param name="element">An element which is a candidate for relation with declaration.</param>
		/// <param name="declaration">An element representing a method declaration.</param>
		/// <returns>True if search parts of method match otherwise false.</returns>
		protected override bool CheckElement(IElement element, IElement declaration)
		{
			// Matches a method body against an interface prototype declaration. It requires the
			// same name, at least one prototype for the body, a declaring type that matches the
			// prototype's type, and a match with one of the prototypes.
			if (element == null || declaration == null)
				return false;

			if (!(element is IMethodElement))
				return false;

			if (element is IMethodPrototypeElement)
				return false;

			// The name is taken from the signature, so explicitly qualified implementations are
			// compared by their member name.
			string signature = LiteModelUtils.GetSignaturePart(element, true, false);

			if (!NamesMatch(declaration, signature))
				return false;

			IMethodPrototypeElement[] prototypes = Resolver.FindPrototypes((IMethodElement)element);
			if (prototypes == null || prototypes.Length == 0)
				return false;

			ITypeElement parentType = null;
			IMemberElement mbrElement = element as IMemberElement;
			// An explicit qualifier names the interface, and that interface is preferred over the
			// containing class when comparing types.
			if (mbrElement != null && mbrElement.NameQualifier != null)
				parentType = Resolver.FindFirstDeclaration(mbrElement.NameQualifier) as ITypeElement;
			if (parentType == null)
				parentType = element.ParentType;

			// When no owning type can be found, the candidate is accepted on name and prototype
			// alone.
			if (parentType == null)
				return true;

			if (!LiteModelUtils.DeclarationsMatch(Resolver, parentType, declaration.ParentType))
				return false;

			return DeclarationsMatch(declaration, prototypes);
		}
		#endregion Protected

		#region Public Overridden
		/// <summary>
		/// Determines whether the searcher supports a declaration.
		/// </summary>
		/// <param name="declaration">An element representing member declaration which should be supported.</param>
		/// <returns>True if searcher supports the declaration otherwise false.</returns>
		public override bool Supports(IElement declaration)
		{
			// Only prototypes are supported, since bodies are what this searcher finds.
			return declaration is IMethodPrototypeElement;
		}
		#endregion Public Overridden

		#endregion Methods
	}
}
