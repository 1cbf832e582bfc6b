namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// How an argument or parameter is passed (by value, by reference, out, as a parameter array).
	/// </summary>
	public enum ArgumentDirection {
		None,
		ArgList,
		In,
		InOut,
		Out,
		ParamArray,
		Params,
		Ref,
		/// <summary>
		/// The direction of a parameter or argument that names none: by value.
		/// </summary>
		adDefault = In,
	}
}
