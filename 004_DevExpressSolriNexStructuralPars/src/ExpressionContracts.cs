using System;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The full tree's expressions answer as source-model expressions: they resolve through the
	/// resolver given and tell whether their type is (or derives from) a type.
	/// </summary>
	public abstract partial class Expression : IExpression {
		/// <summary>
		/// The expression is written as a statement of its own (a call in Visual Basic).
		/// </summary>
		public bool IsStatement { get; set; }
		public virtual IElement Resolve(ISourceTreeResolver resolver) {
			return resolver == null ? null : resolver.ResolveExpression(this);
		}
		public bool Is(string fullTypeName) {
			return Is(ParserServices.SourceTreeResolver, fullTypeName);
		}
		public bool Is(ITypeElement type) {
			return type != null && Is(type.FullName);
		}
		public bool Is(Type type) {
			return type != null && Is(type.FullName);
		}
		/// <summary>
		/// False when the expression resolves to no type.
		/// </summary>
		public bool Is(ISourceTreeResolver resolver, string fullTypeName) {
			if (resolver == null || string.IsNullOrEmpty(fullTypeName))
				return false;
			ITypeElement type = resolver.ResolveExpression(this) as ITypeElement;
			if (type == null)
				return false;
			return type.FullName == fullTypeName || type.DescendsFrom(resolver, fullTypeName);
		}
	}
	public partial class ExpressionCollection : IExpressionCollection {
		IExpression IExpressionCollection.this[int index] {
			get { return this[index]; }
		}
		public int IndexOf(IExpression expression) {
			return base.IndexOf(expression);
		}
	}
	public abstract partial class ReferenceExpressionBase : IReferenceExpression, IHasQualifier {
		IExpression IReferenceExpression.NameQualifier {
			get { return NameQualifier; }
		}
		ITypeReferenceExpressionCollection IGenericExpression.TypeArguments {
			get { return TypeArguments; }
		}
		int IGenericExpression.TypeArity {
			get { return TypeArguments.Count; }
		}
		/// <summary>
		/// The qualifier the reference is reached through.
		/// </summary>
		IExpression IWithSource.Source {
			get { return Qualifier; }
		}
	}
	public partial class TypeReferenceExpression : ITypeReferenceExpression {
		/// <summary>
		/// Resolved as a type reference (a base-list name gives its type).
		/// </summary>
		public override IElement Resolve(ISourceTreeResolver resolver) {
			return resolver == null ? null : resolver.Resolve((ITypeReferenceExpression)this);
		}
		IExpressionCollection ITypeReferenceExpression.ArrayBounds {
			get { return ArrayBounds; }
		}
		ITypeReferenceExpression ITypeReferenceExpression.BaseType {
			get { return BaseType; }
		}
		/// <summary>
		/// C++ const and volatile types, and C++/CLI managed types.
		/// </summary>
		public bool IsConst { get; set; }
		public bool IsVolatile { get; set; }
		public bool IsManaged { get; set; }
		/// <summary>
		/// How the type is reached in C++/CLI: by a handle to a managed object (T^, array&lt;T&gt;^)
		/// or natively (None).
		/// </summary>
		public GCReferenceType GCType {
			get { return IsManaged || TypeReferenceType == TypeReferenceType.Managed ? GCReferenceType.Handle : GCReferenceType.None; }
		}
		/// <summary>
		/// A generic type named without its type arguments (typeof(List&lt;&gt;)).
		/// </summary>
		public bool IsUnbound {
			get { return TypeArity > 0 && TypeArguments.Count == 0; }
		}
		/// <summary>
		/// An array of this type with the rank given; this reference stays where it is.
		/// </summary>
		public ITypeReferenceExpression CreateArrayReference(int rank) {
			return new TypeReferenceExpression((TypeReferenceExpression)Clone(), rank);
		}
		public ITypeReferenceExpression GetElementType() {
			return SourceModelUtils.GetInnerType(this);
		}
		public bool IsIdenticalTo(ITypeReferenceExpression typeRef) {
			return TypeComparer.TypesAreEqual(ParserServices.SourceTreeResolver, this, typeRef);
		}
		public bool IsTypeParameter(IGenericElement generic) {
			return ArgumentsHelper.IsTypeParameter(this, generic);
		}
		public bool UsesTypeParameters(IGenericElement generic) {
			return ArgumentsHelper.UsesTypeParameters(this, generic);
		}
	}
	public partial class ThisReferenceExpression : IThisReferenceExpression {
	}
	/// <summary>
	/// A lambda is an anonymous method written shorter.
	/// </summary>
	public partial interface ILambdaExpression : IAnonymousMethodExpression {
	}
	public partial class AnonymousMethodExpression : IAnonymousMethodExpression {
		IParameterElementCollection IWithParameters.Parameters {
			get { return GetParameterElements(); }
		}
	}
	public partial class TypeReferenceExpressionCollection : ITypeReferenceExpressionCollection {
		ITypeReferenceExpression ITypeReferenceExpressionCollection.this[int index] {
			get { return this[index]; }
		}
		public int IndexOf(ITypeReferenceExpression type) {
			return base.IndexOf(type);
		}
	}
}
