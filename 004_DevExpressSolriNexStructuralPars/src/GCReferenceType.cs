namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// How C++/CLI reaches a type: natively (None) or by a handle to a managed object (T^).
	/// </summary>
	public enum GCReferenceType {
		None,
		Handle,
	}
}
