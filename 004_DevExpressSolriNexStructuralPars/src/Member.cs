namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A declaration with a type: a method, a type, a variable or a parameter. The type reference
	/// is a detail node; MemberType is its name.
	/// </summary>
	public abstract class Member : LanguageElement {
		private TypeReferenceExpression _MemberTypeReference;
		public TypeReferenceExpression MemberTypeReference {
			get { return _MemberTypeReference; }
			set { SetDetail(ref _MemberTypeReference, value); }
		}
		/// <summary>
		/// The name of the declared type; null when no type is given. Setting it sets the type
		/// reference (null removes it).
		/// </summary>
		public string MemberType {
			get { return _MemberTypeReference == null ? null : _MemberTypeReference.Name; }
			set { MemberTypeReference = value == null ? null : new TypeReferenceExpression(value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_MemberTypeReference = Replaced(_MemberTypeReference, oldNode, newNode);
		}
	}
	public class Method : Member {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Method; }
		}
	}
	public class TypeDeclaration : Member {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Type; }
		}
		public override bool IsTypeDeclaration {
			get { return true; }
		}
	}
	/// <summary>
	/// A variable, field or parameter.
	/// </summary>
	public abstract class BaseVariable : Member, IBaseVariable {
	}
	public class Variable : BaseVariable {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Variable; }
		}
	}
	/// <summary>
	/// A variable whose type comes from its initializer (var x = Expression).
	/// </summary>
	public class ImplicitVariable : Variable {
		private Expression _Expression;
		public ImplicitVariable(string name, Expression expression) {
			Name = name;
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ImplicitVariable; }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	/// <summary>
	/// A parameter; In unless Direction says otherwise.
	/// </summary>
	public class Param : BaseVariable, IParameterElement {
		private ArgumentDirection _Direction = ArgumentDirection.In;
		public Param(string name) {
			Name = name;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Parameter; }
		}
		public ArgumentDirection Direction {
			get { return _Direction; }
			set { _Direction = value; }
		}
		public bool IsOptional { get { return false; } }
		public bool IsParamArray { get { return false; } }
		public bool IsArgList { get { return false; } }
		public virtual bool IsImplicit { get { return false; } }
		public bool IsReturnedValue { get { return false; } }
		ITypeReferenceExpression IHasType.Type { get { return MemberTypeReference as ITypeReferenceExpression; } }
		void IParameterModifier.SetType(ITypeReferenceExpression type) {
			MemberTypeReference = type as TypeReferenceExpression;
		}
	}
	/// <summary>
	/// A lambda parameter given without a type (x => ...); its type may be set once inferred.
	/// </summary>
	public class LambdaImplicitlyTypedParam : Param {
		public LambdaImplicitlyTypedParam(string name)
			: base(name) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LambdaImplicitlyTypedParam; }
		}
		public override bool IsImplicit { get { return true; } }
	}
	public class ParameterCollection : LanguageElementCollectionBase, IParameterElementCollection {
		public new Param this[int index] {
			get { return (Param)base[index]; }
			set { base[index] = value; }
		}
		IParameterElement IParameterElementCollection.this[int index] {
			get { return this[index]; }
		}
		int IParameterElementCollection.IndexOf(IParameterElement e) {
			return IndexOf(e);
		}
	}
}
