namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What a constructor initializer calls: this(...) or base(...).
	/// </summary>
	public enum InitializerTarget {
		This,
		Base,
	}
}
