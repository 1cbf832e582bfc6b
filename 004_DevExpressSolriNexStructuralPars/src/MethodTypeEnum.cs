namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The kind of a method: ordinary method, function or procedure, constructor, destructor, operator.
	/// </summary>
	public enum MethodTypeEnum {
		None,
		Constructor,
		Coordinator,
		Default,
		Destructor,
		Finalizer,
		Function,
		Method,
		Operator,
		Other,
		Procedure,
		Void,
		DestructorCln,
		DestructorPascal,
		GenericFunction,
	}
}
