namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A method prototype element node of the source model; LiteDestructorPrototype is its lite form.
	/// </summary>
	public interface IMethodPrototypeElement : IMethodElement {
	}
}
