using System;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An expression: it resolves to the element it stands for, and can be checked for its type.
	/// </summary>
	public interface IExpression : IElement {
		bool IsStatement { get; }
		IElement Resolve(ISourceTreeResolver resolver);
		bool Is(string fullTypeName);
		bool Is(ITypeElement type);
		bool Is(Type type);
		bool Is(ISourceTreeResolver resolver, string fullTypeName);
	}
}
