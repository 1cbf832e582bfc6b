namespace DevExpress.SolriNex.StructuralParser
{
	#region Using directives


	#endregion Using directives

	/// <summary>
	/// Performs searching references to only method type members sush as common methods, delegate methods, delegate constructor.
	/// </summary>
	public class MethodCallSearcher : MemberWithParametersSearcher
	{
		#region Inner types

		#endregion Inner types

		#region Fields

		#endregion Fields

		#region Construction
		/// <summary>
		/// Initializes a new instance of the <see cref="MethodCallSearcher"/> class with specified source tree resolver.
		/// </summary>
		/// <param name="resolver">A source tree resolver which will be used by searcher during search process.</param>
		public MethodCallSearcher(ISourceTreeResolver resolver)
			: base (resolver)
		{
		}
		#endregion Construction

		#region Properties

		#endregion Properties

		#region Methods

		#region Private

		#endregion Private

		#region Protected


		#endregion Protected

		#region Public Overridden
		/// <summary>
		/// Determines whether the searcher supports a declaration.
		/// </summary>
		/// <param name="declaration">An element representing member declaration which should be supported.</param>
		/// <returns>True if searcher supports declaration otherwise false.</returns>
		public override bool Supports(IElement declaration)
		{
			// Constructors are left to the object creation searcher.
			return declaration is IMethodElement && !((IMethodElement)declaration).IsConstructor;
		}
		#endregion Public Overridden

		#endregion Methods
	}
}
