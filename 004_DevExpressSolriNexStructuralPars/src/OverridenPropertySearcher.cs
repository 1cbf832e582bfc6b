namespace DevExpress.SolriNex.StructuralParser
{
	#region Using directives


	#endregion Using directives

	/// <summary>
	/// Performs searching for references to virtual property overcharges.
	/// </summary>
	/// <example>As an example if property has prototype declaration in interface and has implementation in class which implements that interface.
	/// If implementation searcher started for interface property prototype then it will find in class virtual property overriding property declaration without considering type name.</example>
	public class OverridenPropertySearcher : SearcherBase
	{
		#region Inner types

		#endregion Inner types

		#region Fields

		#endregion Fields

		#region Construction
		/// <summary>
		/// Initializes a new instance of the <see cref="OverridenPropertySearcher"/> class with specified source tree resolver.
		/// </summary>
		/// <param name="resolver">A source tree resolver which will be used by searcher during search process.</param>
		public OverridenPropertySearcher(ISourceTreeResolver resolver)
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
		/// Determines whether the searcher supports an overriden property.
		/// </summary>
		/// <param name="element">An element which is a candidate for relation with declaration.</param>
		/// <param name="declaration">An element representing a virtual property declaration.</param>
		/// <returns>True if searcher finds overriden property implemenation otherwise false.</returns>
		protected override bool CheckElement(IElement element, IElement declaration)
		{
			if (element == null || declaration == null)
				return false;

			if (!(element is IPropertyElement))
				return false;

			// Names are compared first so that the override lookup runs only for same-named
			// properties.
			if (!NamesMatch(element, declaration))
				return false;

			return Resolver.IsDeclarationOverriden(declaration, element);
		}
		#endregion Protected

		#region Public Overridden
		/// <summary>
		/// Determines whether the specified declaration is supported by searcher.
		/// </summary>
		/// <param name="declaration">An element representing a declaration element in code.</param>
		/// <returns>True if searcher supports the declaration otherwise false.</returns>
		public override bool Supports(IElement declaration)
		{
			// Both virtual and non-virtual properties are accepted here; the override check
			// filters the candidates.
			return declaration is IPropertyElement;
		}
		#endregion Public Overridden

		#endregion Methods
	}
}
