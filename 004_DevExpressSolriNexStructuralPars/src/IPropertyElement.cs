/*
 * Exposes a property's get and set accessors as method elements, along with its indexing and
 * auto-implementation flags and its initializer.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A property declaration.
	/// </summary>
	public interface IPropertyElement : IMemberElement, IWithParameters, IHasType {
		IMethodElement GetMethod { get; }
		IMethodElement SetMethod { get; }
		bool IsIndexed { get; }
		bool IsAutoImplemented { get; }
		IExpression Initializer { get; }
	}
}
