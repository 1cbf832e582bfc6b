namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The form of a type reference: plain, array, pointer, reference or managed handle.
	/// </summary>
	public enum TypeReferenceType {
		None,
		Array,
		ArrayTypeReference,
		Invalid,
		Managed,
		Pointer,
		PointerType,
		Reference,
		ReferenceTo,
		SharedPointer,
		Unknown,
		Unsafe,
		UnsafeArray,
		Value,
		BaseReference,
	}
}
