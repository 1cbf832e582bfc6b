namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference to a type: its form (array, pointer, nullable, generic) and what it is built from.
	/// </summary>
	public interface ITypeReferenceExpression : IReferenceExpression, IElementModifier {
		IExpressionCollection ArrayBounds { get; }
		ITypeReferenceExpression BaseType { get; }
		bool HasElementType { get; }
		bool IsArrayType { get; }
		bool IsConst { get; }
		bool IsNullable { get; }
		bool IsDynamic { get; }
		bool IsManaged { get; }
		bool IsPointerType { get; }
		bool IsReferenceType { get; }
		bool IsUnbound { get; }
		bool IsVolatile { get; }
		int Rank { get; }
		TypeReferenceType TypeReferenceType { get; }
		ITypeReferenceExpression CreateArrayReference(int rank);
		ITypeReferenceExpression GetElementType();
		bool IsIdenticalTo(ITypeReferenceExpression typeRef);
		bool IsTypeParameter(IGenericElement generic);
		bool UsesTypeParameters(IGenericElement generic);
	}
}
