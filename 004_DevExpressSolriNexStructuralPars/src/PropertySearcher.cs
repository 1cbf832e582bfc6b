namespace DevExpress.SolriNex.StructuralParser
{
	#region Using directives


	#endregion Using directives

	/// <summary>
	/// Performs searching for references to property declarations.
	/// </summary>
	public class PropertySearcher : MemberWithParametersSearcher
	{
		#region Inner types

		#endregion Inner types

		#region Fields

		#endregion Fields

		#region Construction
		/// <summary>
		/// Initializes a new instance of the <see cref="PropertySearcher"/> class with specified source tree resolver.
		/// </summary>
		/// <param name="resolver">Source tree resolver which will be used by method which inherited type defines.</param>
		public PropertySearcher(ISourceTreeResolver resolver)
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
		/// Determines whether reference name matches the specified property declaration name.
		/// </summary>
		/// <param name="element">A property element to match with reference.</param>
		/// <param name="reference">An identifier expression representing member reference to match with property declaration.</param>
		/// <returns>True if identifier matches the name otherwise false.</returns>
		protected override bool IsValidReference(IMemberElement element, IExpression reference)
		{
			// Besides its own name, an auto-implemented property is referenced through its
			// accessible backing field.
			if (base.IsValidReference(element, reference))
				return true;

			string backingField;
			return CanAccessFieldForAutoImplementedProperty(element, out backingField)
				&& NamesMatch(reference, backingField);
		}
		/// <summary>
		/// Determines whether reference and declraration match as property references and declaration.
		/// </summary>
		/// <param name="element">A property element to match with reference.</param>
		/// <param name="declaration">A property declaration used as base to match reference with.</param>
		/// <returns>True if reference has match with property declaration otherwise false.</returns>
		protected override bool CheckElement(IElement element, IElement declaration)
		{
			if (!IsValidReference(element))
				return false;

			IExpression reference = GetElementReference(element, declaration);
			if (reference == null)
				return false;

			IExpressionCollection arguments = GetArguments(element);
			// Indexed access with arguments goes through overload resolution, while plain access
			// resolves the name directly.
			if (arguments != null && arguments.Count > 0)
				return base.CheckElement(element, declaration);

			reference = element as IExpression;
			if (reference == null)
				return false;

			IElement refDeclaration = Resolver.FindFirstDeclaration(reference);
			if (refDeclaration == null)
				return false;

			// Do not set references to type references
			if (Resolver.IsTypeReference(refDeclaration, reference))
				return false;

			return DeclarationsMatch(declaration, refDeclaration);
		}
		#endregion Protected

		#region Public Overridden
		/// <summary>
		/// Determines whether the searcher supports a specified declaration.
		/// </summary>
		/// <param name="declaration">An element representing a virtual declaration.</param>
		/// <returns>True if supportes a specified declaration otherwise false.</returns>
		public override bool Supports(IElement declaration)
		{
			return ElementFilters.IsProperty(declaration);
		}
		#endregion Public Overridden

		#endregion Methods
	}
}
