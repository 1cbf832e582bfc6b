/*
 * Declares what callers can ask of a method declaration: flags for its kind, its implicit
 * variable, and the expressions it implements and handles.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A method declaration.
	/// </summary>
	public interface IMethodElement : IMemberElement, IWithParameters, IHasType, IGenericElement {
		MethodTypeEnum MethodType { get; }
		bool IsConstructor { get; }
		bool IsDestructor { get; }
		bool IsClassOperator { get; }
		bool IsImplicitCast { get; }
		bool IsExplicitCast { get; }
		/// <summary>
		/// One overload takes the resolver to use and the other takes none.
		/// </summary>
		bool IsExtensionMethod();
		bool IsExtensionMethod(ISourceTreeResolver resolver);
		IBaseVariable ImplicitVariable { get; }
		bool HasImplicitVariable { get; }
		IExpressionCollection ImplementsExpressions { get; }
		IExpressionCollection HandlesExpressions { get; }
		bool IsMainProcedure();
		bool IsInitializeComponent();
	}
}
