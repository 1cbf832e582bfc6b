using System;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A member of a type (or a type itself, see ITypeElement): its visibility and modifiers, the
	/// interface members it implements, and the type checks Is.
	/// </summary>
	public interface IMemberElement : IElement, IHasAttributes {
		MemberVisibility Visibility { get; }
		bool IsDefaultVisibility { get; }
		bool IsAbstract { get; }
		bool IsVirtual { get; }
		bool IsOverride { get; }
		bool IsNew { get; }
		bool IsPartial { get; }
		bool IsReadOnly { get; }
		bool IsSealed { get; }
		bool IsStatic { get; }
		bool IsExtern { get; }
		bool IsExplicitInterfaceMember { get; }
		bool HasDelimitedBlock { get; }
		IExpression NameQualifier { get; }
		IExpressionCollection Implements { get; }
		string Signature { get; }
		string GetOverrideCode();
		string GetOverrideCode(bool callBase);
		string GetOverrideCode(bool callBase, string codeBefore, string codeAfter);
		bool Is(string fullTypeName);
		bool Is(ITypeElement type);
		bool Is(Type type);
		bool Is(ISourceTreeResolver resolver, string fullTypeName);
	}
}
