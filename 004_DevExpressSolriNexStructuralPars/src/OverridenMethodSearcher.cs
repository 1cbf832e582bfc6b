namespace DevExpress.SolriNex.StructuralParser
{
	#region Using directives


	#endregion Using directives

	/// <summary>
	/// Performs searching for references to virtual method overcharges.
	/// </summary>
	/// <example>As an example if method has prototype declaration in interface and has implementation in class which implements that interface.
	/// If implementation searcher started for interface method prototype then it will find in class virtual method overriding method declaration without considering type name.</example>
	public class OverridenMethodSearcher : SearcherBase
	{
		#region Inner types

		#endregion Inner types

		#region Fields

		#endregion Fields

		#region Construction
		/// <summary>
		/// Initializes a new instance of the <see cref="OverridenMethodSearcher"/> class with specified source tree resolver.
		/// </summary>
		/// <param name="resolver">A source tree resolver which will be used by searcher during search process.</param>
		public OverridenMethodSearcher(ISourceTreeResolver resolver)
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
		/// Determines whether the searcher supports an overriden method implemenation.
		/// </summary>
		/// <param name="element">An element which is a candidate for relation with declaration.</param>
		/// <param name="declaration">An element representing a virtual method declaration.</param>
		/// <returns>True if searcher finds overriden method implemenation otherwise false.</returns>
		protected override bool CheckElement(IElement element, IElement declaration)
		{
			if (element == null || declaration == null)
				return false;

			if (!(element is IMethodElement))
				return false;

			// Names are compared before the costly override check.
			if (!NamesMatch(element, declaration))
				return false;

			// True only when the resolver finds that the candidate overrides the declaration.
			return Resolver.IsDeclarationOverriden(declaration, element);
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
			// Constructors cannot be overridden, so they are excluded.
			return declaration is IMethodElement && !((IMethodElement)declaration).IsConstructor;
		}
		#endregion Public Overridden

		#endregion Methods
	}
}
