namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type or method that can declare type parameters; an activated generic is built from its
	/// GenericTemplate with type arguments.
	/// </summary>
	public interface IGenericElement : IElement {
		ITypeParameterCollection TypeParameters { get; }
		IGenericElement GenericTemplate { get; }
		bool IsGeneric { get; }
		bool IsActivatedGeneric { get; }
	}
}
